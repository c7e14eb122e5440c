' Reads supplier, bank account, delivery place, purchase-order item and monthly schedule data from
' the LC database into caller-supplied arrays and return values. Each public fun* entry point
' follows the same path. It reads dsCaminho and idIntegracao from ParametrosIntegracaoLC in the
' local database and stops early unless idIntegracao is 2. It then opens the LC ODBC connection
' through LCcetil.ini, runs its queries and closes glbDataBaseLCODBC when glbPlataforma is not 1.
' The Procura* helpers query that open connection, so they work only between the open and the
' close. Module fields carry state between calls: ProcuraPosicaoLogradouro leaves a CEP and
' street-type code for funIntFornecedor, and locVersaoLC, set by funIntFornecedor and
' funIntItensPedido, decides which query funIntLocalEntrega runs.
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Text

Public Module modLCLIBINT
    ''' <summary>
    ''' Process-type codes as stored in the LC ProcessoLicitatorio.cdTipoProcesso column. The
    ''' conversion blocks in funIntItensPedido, funIntLocalEntrega and
    ''' funIntProcesso_de_ObrasEngenharia produce these values from local codes, and any local code
    ''' of 5 or more that is not handled explicitly becomes Licitatorio (4).
    ''' </summary>
    Private Enum enuTipoProcessoLC
        DISPENSA_POR_LIMITE = 1
        DISPENSA_POR_JUSTIFICATIVA = 2
        inexigibilidade = 3
        Licitatorio = 4
        REQUISICAO = 99
        TODOS = 999
        NENHUM = 0
    End Enum
    ''' <summary>
    ''' Modality codes from ProcessoLicitatorio.cdTipoModalidade. CONCORRENCIA and
    ''' CHAMAMENTO_CREDENCIAMENTO share the value 1, so comparing against either name is the same
    ''' test for code 1. The inexigibilidade check in funIntItensPedido pairs it with LC process
    ''' type 3.
    ''' </summary>
    Private Enum enuTipoModalidadeLC
        NENHUMA = 0
        CONCORRENCIA = 1
        CHAMAMENTO_CREDENCIAMENTO = 1
        TOMADA_PRECO = 2
        CONVITE = 3
        CONCURSO = 4
        LEILAO = 5
        ALIENACAO_BENS_CONCORRENCIA = 6
        ALIENACAO_BENS_TOMADA_PRECO = 7
        PREGAO = 8
        TODOS = 999
    End Enum

    ''' <summary>
    ''' DAO-side handle passed together with glbDataBaseLCODBC to every supCreateRecordset call that
    ''' targets LC. Each entry point opens and closes the connection itself through
    ''' glbDataBaseLCODBC.
    ''' </summary>
    Public glbDatabaseLC As DAODatabase
    Public glbNomeDataBaseLC As String = ""
    ''' <summary>
    ''' These recordsets live at module scope rather than per call. Most entry points fill
    ''' snpParametrosIntegracao and snpProcura, so two of these functions must not run interleaved
    ''' on this module.
    ''' </summary>
    Dim snpParametrosIntegracao As DAORecordset, snpProposta As DAORecordset
    Dim snpFornecedor As DAORecordset, snpEnderecoFornecedor As DAORecordset
    Dim snpProcura As DAORecordset, snpEmpenho As DAORecordset, snpXRef As DAORecordset
    ''' <summary>
    ''' CEP written by ProcuraPosicaoLogradouro when it finds a PosicaoLogradouro row, and read by
    ''' funIntFornecedor right after that call. When no row is found it keeps whatever an earlier
    ''' call stored.
    ''' </summary>
    Dim loccdCEP As Double
    ''' <summary>
    ''' All four are Short. locinPosicaoLogradouro receives the Boolean from
    ''' ProcuraPosicaoLogradouro, so True arrives as -1 and False as 0. locRegistroPreco holds
    ''' ProcessoLicitatorio.inRegistroPreco and chooses the item query in funIntItensPedido.
    ''' locPlataformaLC is the platform argument of every LC query.
    ''' </summary>
    Dim loccdTipoLogradouro, locinPosicaoLogradouro, locRegistroPreco, locPlataformaLC As Short
    ''' <summary>
    ''' LC version from Parametros.nrVersao, compared with thresholds such as 5070200 and 5140200 to
    ''' decide which columns exist. funIntFornecedor and funIntItensPedido reset it to 0 and then
    ''' read it. funIntLocalEntrega only reads it, so it sees the value from the latest of those
    ''' calls, or 0 if neither ran.
    ''' </summary>
    Dim locVersaoLC As Integer
    ''' <summary>
    ''' Set on each funIntItensPedido call from ProcessoLicitatorio.idConcessao (read only on LC
    ''' versions from 5080300). It switches the item query to funMontaSQLConcessao and is copied
    ''' into every returned item's idConcessao.
    ''' </summary>
    Dim glfConcessao As Boolean

    ''' <summary>
    ''' Fills parTabBancoAgencia with the supplier's LC bank accounts, starting at index 1 and
    ''' leaving index 0 empty. Returns True when there is no integration parameter row, when
    ''' integration is not type 2, when the supplier has no accounts, or after the loop completes.
    ''' Returns False when a query or the ODBC open fails, or when the error trap runs. Each
    ''' accepted account row triggers two further queries, one for the bank name and one for the
    ''' agency name.
    ''' </summary>
    Public Function funIntBancoAgencia(ByVal parcdFornecedor As Integer, ByRef parTabBancoAgencia() As typBancoAgencia) As Boolean
        Dim strCaminhoIniLC As String = "", intIdIntegracao As Short
        Dim snpContaCorrente As DAORecordset, snpBanco As DAORecordset, snpAgencia As DAORecordset

        On Error GoTo Errotrap
        funIntBancoAgencia = False

        '   Monta o SQL
        glbSQL = "SELECT dsCaminho, idIntegracao FROM ParametrosIntegracaoLC "
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpParametrosIntegracao) Then Exit Function
        'FIM_TRATAMENTO_ERRO
        If Not snpParametrosIntegracao.EOF Then
            '   define a variável globar strCaminhoIniLC para Acesso ODBC
            strCaminhoIniLC = IIf(IsNull(snpParametrosIntegracao("dsCaminho").Value) = True, " ", snpParametrosIntegracao("dsCaminho").Value)
            '   define variável local IntIdIntegracao
            intIdIntegracao = snpParametrosIntegracao("idIntegracao").Value
        Else
            '   Caso registro não encontrado, integração não realizada
            funIntBancoAgencia = True
            snpParametrosIntegracao.Close()
            Exit Function
        End If

        snpParametrosIntegracao.Close()

        '   ver o tipo do integração (1 = Banco de Dados, 2 = Automação, 3 = Webservice)
        If intIdIntegracao <> 2 Then
            '   integração não é por automação ou não preencheu
            funIntBancoAgencia = True
            ' Any idIntegracao other than 2 counts as success. The array has not been reset yet,
            ' so the caller's parTabBancoAgencia keeps whatever it held before.
            Exit Function
        End If

        '   Abre o banco de dados de integração
        If fugAbreBancoDadosODBC("LCcetil.ini", strCaminhoIniLC, glbDataBaseLCODBC) = False Then
            ' A failed open returns False, also before the array is reset.
            Exit Function
        End If

        ' Index 0 is a placeholder and accounts are appended from index 1. An empty result still
        ' has UBound 0, and callers iterate from 1.
        ReDim parTabBancoAgencia(0)

        '   Monta o SQL
        '-----------------------------------------------------------------------------------------------------------
        '   LOCALIZAÇÃO DA CONTA BANCÁRIA DO FORNECEDOR NO LC
        glbSQL = " SELECT CC.* , BB.CODIGO AS cdBacen"
        ' The inner joins drop accounts whose bank has no Banco row, or whose Banco row has no
        ' BANCO_BACEN entry. cdBacen, the BANCO_BACEN code, becomes NrBanco. cdBanco stays the LC
        ' bank key that the name lookups below use.
        glbSQL = glbSQL & "  FROM ContaCorrenteFornecedor CC "
        glbSQL = glbSQL & " INNER JOIN Banco B ON CC.cdBanco = B.cdBanco"
        glbSQL = glbSQL & " INNER JOIN BANCO_BACEN BB ON BB.ID = B.ID_BANCO_BACEN"
        glbSQL = glbSQL & " WHERE cdFornecedor = " & parcdFornecedor
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpContaCorrente) Then Exit Function
        'FIM_TRATAMENTO_ERRO

        If snpContaCorrente.EOF Then
            ' No accounts is still a successful call. The jump skips the loop but still reaches
            ' the connection close.
            funIntBancoAgencia = True
            snpContaCorrente.Close()
            GoTo FimCI
        End If

        ' Rows whose bank, agency or account code is not above 0 are skipped entirely, so the
        ' array can be shorter than the recordset. For example, three rows with one cdAgencia of 0
        ' give UBound 2.
        Do While Not snpContaCorrente.EOF
            ' Verifica se os campos não estão vazios.
            If snpContaCorrente("cdBanco").Value > 0 And snpContaCorrente("cdAgencia").Value > 0 And snpContaCorrente("cdContaCorrente").Value > 0 Then
                ' ReDim Preserve grows the array by one slot per accepted row. UBound then points
                ' at the new slot, and every assignment in this iteration writes to it.
                ReDim Preserve parTabBancoAgencia(UBound(parTabBancoAgencia) + 1)
                parTabBancoAgencia(UBound(parTabBancoAgencia)).NrBanco = snpContaCorrente("cdBacen").Value
                parTabBancoAgencia(UBound(parTabBancoAgencia)).NrAgencia = snpContaCorrente("cdAgencia").Value
                parTabBancoAgencia(UBound(parTabBancoAgencia)).dgAgencia = snpContaCorrente("dgAgencia").Value
                parTabBancoAgencia(UBound(parTabBancoAgencia)).cdContaCorrente = snpContaCorrente("cdContaCorrente").Value
                parTabBancoAgencia(UBound(parTabBancoAgencia)).dgContaCorrente = snpContaCorrente("dgContaCorrente").Value
                parTabBancoAgencia(UBound(parTabBancoAgencia)).cdTipoContaCorrente = snpContaCorrente("cdTipoContaCorrente").Value
                parTabBancoAgencia(UBound(parTabBancoAgencia)).cdFornecedor = snpContaCorrente("cdFornecedor").Value

                '   LOCALIZAÇÃO DO BANCO DA CONTA CORRENTE DO FORNECEDOR NO LC
                glbSQL = "SELECT nmBanco FROM Banco"
                ' Bank name comes from a separate lookup by the LC cdBanco. When no Banco row
                ' exists, nmBanco is not assigned in this iteration.
                glbSQL = glbSQL & " WHERE cdBanco = " & snpContaCorrente("cdBanco").Value
                'TRATAMENTO_ERRO
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpBanco) Then
                    ' A failed lookup ends the call with False, although accounts already appended
                    ' stay in the ByRef array.
                    snpContaCorrente.Close() : Exit Function
                End If
                'FIM_TRATAMENTO_ERRO

                If snpBanco.EOF = False Then
                    parTabBancoAgencia(UBound(parTabBancoAgencia)).nmBanco = snpBanco("nmBanco").Value
                End If
                snpBanco.Close()

                '   LOCALIZAÇÃO DA AGÊNCIA DO BANCO DA CONTA CORRENTE DO FORNECEDOR NO LC
                parTabBancoAgencia(UBound(parTabBancoAgencia)).nmAgencia = ""
                ' nmAgencia was set to an empty string just before this query, so a missing
                ' Agencia row (matched on both bank and agency codes) leaves it empty.
                glbSQL = "SELECT nmAgencia FROM Agencia"
                glbSQL = glbSQL & " WHERE cdBanco = " & snpContaCorrente("cdBanco").Value
                glbSQL = glbSQL & " AND cdAgencia = " & snpContaCorrente("cdAgencia").Value
                'TRATAMENTO_ERRO
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpAgencia) Then
                    snpContaCorrente.Close() : Exit Function
                End If
                'FIM_TRATAMENTO_ERRO

                If snpAgencia.EOF = False Then
                    parTabBancoAgencia(UBound(parTabBancoAgencia)).nmAgencia = snpAgencia("nmAgencia").Value
                End If
                snpAgencia.Close()

            End If
            snpContaCorrente.MoveNext()
        Loop
        snpContaCorrente.Close()
        funIntBancoAgencia = True

' Reached after the loop and from the no-accounts case. The close is skipped when glbPlataforma is
' 1, the same test every entry point here uses.
FimCI:
        ' fecha conexão
        If glbPlataforma <> 1 Then glbDataBaseLCODBC.Close()

        Exit Function

' A runtime error shows the translated message and leaves the False set at entry as the result.
Errotrap:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
    End Function

    ''' <summary>
    ''' Loads one LC supplier record into parTabFornecedor(0), with its address and the first
    ''' contact of each kind. Returns True on success, and also when the integration parameter row
    ''' is missing or integration is not type 2. Returns False when the supplier has no
    ''' ENDERECOFORNECEDOR row (the join below then yields nothing), when a query fails, or on a
    ''' runtime error.
    ''' </summary>
    Public Function funIntFornecedor(ByVal parcdFornecedor As Integer, ByVal parnmFornecedor As String, ByVal parnrCgcCpf As Double, ByRef parTabFornecedor() As typFornecedor) As Boolean
        Dim strCaminhoIniLC As String = "", intIdIntegracao As Short, snpContato As DAORecordset, blnEndereco As Boolean

        On Error GoTo Errotrap
        funIntFornecedor = False

        '   Monta o SQL
        glbSQL = "SELECT dsCaminho, idIntegracao FROM ParametrosIntegracaoLC"
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpParametrosIntegracao) Then Exit Function
        'FIM_TRATAMENTO_ERRO
        If Not snpParametrosIntegracao.EOF Then
            '   define a variável globar strCaminhoIniLC para Acesso ODBC
            strCaminhoIniLC = IIf(IsNull(snpParametrosIntegracao("dsCaminho").Value) = True, " ", snpParametrosIntegracao("dsCaminho").Value)
            '   define variável local IntIdIntegracao
            intIdIntegracao = snpParametrosIntegracao("idIntegracao").Value
        Else
            '   Caso registro não encontrado, integração não realizada
            funIntFornecedor = True
            snpParametrosIntegracao.Close()
            Exit Function
        End If

        snpParametrosIntegracao.Close()

        '   ver o tipo do integração (1 = Banco de Dados, 2 = Automação, 3 = Webservice)
        If intIdIntegracao <> 2 Then
            '   integração não é por automação ou não preencheu
            funIntFornecedor = True
            Exit Function
        End If

        '   Abre o banco de dados de integração
        If fugAbreBancoDadosODBC("LCcetil.ini", strCaminhoIniLC, glbDataBaseLCODBC) = False Then
            Exit Function
        End If

        '   Limpa o vetor
        ReDim parTabFornecedor(0)

        ' locVersaoLC is reset before the read, so an empty Parametros table leaves 0, which turns
        ' off both optional column groups below. The value stays in the module, where
        ' funIntLocalEntrega reads it later.
        locVersaoLC = 0
        glbSQL = "SELECT nrVersao FROM Parametros"
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpProcura) Then Exit Function
        'FIM_TRATAMENTO_ERRO
        If snpProcura.EOF = False Then
            locVersaoLC = snpProcura("nrVersao").Value
        End If
        snpProcura.Close()

        '   Monta o SQL
        '   LOCALIZAÇÃO DO FORNECEDOR NO LC
        glbSQL = "SELECT F.CDFORNECEDOR, F.NMFORNECEDOR, F.NMFANTASIA, F.INPESSOAFISICAJURIDICA, F.NRCGCCPF,"
        glbSQL = glbSQL & " F.NRINSCRICAOESTADUAL, F.NRINSCRICAOMUNICIPAL,E.DSCOMPLEMENTOLOGRADOURO, E.NRIMOVEL"
        glbSQL = glbSQL & " ,E.CDUF, E.CDMUNICIPIO,E.CDLOGRADOURO, E.NRSEGMENTO"
        ' These columns are selected only from LC version 5070200, and nrDocumentoEstrangeiro only
        ' from 5140200. Every later read of them repeats the same version test, so a new optional
        ' column needs the guard both in the SELECT and at its read.
        If locVersaoLC >= 5070200 Then
            glbSQL = glbSQL & " , F.cdNaturezaCredito, F.inTipoFornecimento"
            glbSQL = glbSQL & " , F.CDGRUPOCBO, F.CDCBO, F.NRCIINSS, F.NRPISPASEP"
        End If
        If locVersaoLC >= 5140200 Then
            glbSQL = glbSQL & " , F.nrDocumentoEstrangeiro"
        End If

        ' Implicit inner join on cdFornecedor. A supplier with several ENDERECOFORNECEDOR rows
        ' returns several rows, and only the first row the recordset yields is used.
        glbSQL = glbSQL & " FROM FORNECEDOR AS F, ENDERECOFORNECEDOR AS E"
        glbSQL = glbSQL & " WHERE F.CDFORNECEDOR =  E.CDFORNECEDOR"
        glbSQL = glbSQL & " AND F.CDFORNECEDOR = " & parcdFornecedor
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpFornecedor) Then Exit Function
        'FIM_TRATAMENTO_ERRO
        If snpFornecedor.EOF Then
            snpFornecedor.Close()
            ' This path leaves the result False but still closes the connection. parTabFornecedor
            ' then holds one default element.
            GoTo FimFornecedor
        End If

        parTabFornecedor(0).cdFornecedor = snpFornecedor("cdFornecedor").Value
        parTabFornecedor(0).nmFornecedor.Value = snpFornecedor("nmFornecedor").Value
        parTabFornecedor(0).nmFantasia.Value = snpFornecedor("nmFantasia").Value
        parTabFornecedor(0).nrInscricaoEstadual.Value = snpFornecedor("nrInscricaoEstadual").Value
        ' Person-type mapping: LC values 1 and 2 pass through unchanged, 3 becomes 7, 4 becomes 6
        ' and any other value becomes 9. For 3 and 4, from version 5140200 the foreign document
        ' number overwrites the state registration copied just above.
        Select Case snpFornecedor("inPessoaFisicaJuridica").Value
            Case 1, 2
                parTabFornecedor(0).tpPessoa = snpFornecedor("inPessoaFisicaJuridica").Value
            Case 3
                parTabFornecedor(0).tpPessoa = 7
                If locVersaoLC >= 5140200 Then
                    parTabFornecedor(0).nrInscricaoEstadual.Value = snpFornecedor("nrDocumentoEstrangeiro").Value
                End If
            Case 4
                parTabFornecedor(0).tpPessoa = 6
                If locVersaoLC >= 5140200 Then
                    parTabFornecedor(0).nrInscricaoEstadual.Value = snpFornecedor("nrDocumentoEstrangeiro").Value
                End If
            Case Else
                parTabFornecedor(0).tpPessoa = 9
        End Select
        ' A Null CGC/CPF becomes 0. The foreign document follows the same Null rule, but only when
        ' its column was selected.
        parTabFornecedor(0).nrCGCCPF = If(IsNull(snpFornecedor("nrCGCCPF").Value), 0, snpFornecedor("nrCGCCPF").Value)
        If locVersaoLC >= 5140200 Then
            parTabFornecedor(0).nrDocumentoEstrangeiro.Value = If(IsNull(snpFornecedor("nrDocumentoEstrangeiro").Value), 0, snpFornecedor("nrDocumentoEstrangeiro").Value)
        End If
        parTabFornecedor(0).nrInscricaoMunicipal.Value = If(IsNull(snpFornecedor("nrInscricaoMunicipal").Value), "", snpFornecedor("nrInscricaoMunicipal").Value)
        parTabFornecedor(0).dsComplementoLogradouro.Value = snpFornecedor("dsComplementoLogradouro").Value
        parTabFornecedor(0).nrImovel.Value = snpFornecedor("nrImovel").Value
        ' On older versions every CBO, INSS, PIS and credit-nature field is forced to 0 and the
        ' supply type to a single space, so the record is always fully set. On newer versions
        ' cdNaturezaCredito is copied only when glbUFPrefeitura is "SP"; otherwise it keeps its
        ' previous value.
        If locVersaoLC >= 5070200 Then
            parTabFornecedor(0).cdCboCargo = snpFornecedor("cdCBO").Value
            parTabFornecedor(0).cdCI = snpFornecedor("nrCIINSS").Value
            parTabFornecedor(0).cdGrupoCboCargo = snpFornecedor("cdGrupoCbo").Value
            parTabFornecedor(0).nrPIS = snpFornecedor("nrPISPASEP").Value
            If glbUFPrefeitura = "SP" Then
                parTabFornecedor(0).cdNaturezaCredito = snpFornecedor("cdNaturezaCredito").Value
            End If
            parTabFornecedor(0).idTipoFornecimento.Value = snpFornecedor("inTipoFornecimento").Value
        Else
            parTabFornecedor(0).cdCboCargo = 0
            parTabFornecedor(0).cdCI = 0
            parTabFornecedor(0).cdGrupoCboCargo = 0
            parTabFornecedor(0).nrPIS = 0
            parTabFornecedor(0).cdNaturezaCredito = 0
            parTabFornecedor(0).idTipoFornecimento.Value = " "
        End If

        '   LOCALIZAÇÃO DO ENDEREÇO DO FORNECEDOR NO LC
        '   Neste caso não passar o tipo de logradouro, pois a variável parTabFornecedor.nmlogradouro já irá carrégar 
        '   tipo + endereço concatenados. Inves como é passado o código fornecedor, que traz o último endereço inscrito
        '   para o fornecedor no LC ,o TCE exige que no arquivo o numreo de registros seja igual ou superior ao numero 
        '   que foi enviado na loa, por isso utiliza-se o campo SgTipologradouro=" " caso o ultimo endereço do fornecedor
        '   não possuir tipo de logrdouro definido no LC o arquivo é preenchido com brancos .

        On Error GoTo Errotrap

        ' Free-text address of the supplier, limited to INTIPOENDERECO = 1 and joined to
        ' UNIDADEFEDERACAO and MUNICIPIO by country, UF and municipality. It supplies the address
        ' only when the supplier row lacks street codes.
        glbSQL = "SELECT E.CDPAIS, E.CDUF, U.SGUF, E.CDMUNICIPIO, M.NMMUNICIPIO, E.NMBAIRRO, E.CDCEP, E.DSENDERECO"
        glbSQL = glbSQL & " FROM ENDERECOFORNECEDOR AS E, UNIDADEFEDERACAO AS U, MUNICIPIO AS M"
        glbSQL = glbSQL & " WHERE E.CDPAIS = U.CDPAIS"
        glbSQL = glbSQL & " AND E.CDUF = U.CDUF"
        glbSQL = glbSQL & " AND E.CDPAIS = M.CDPAIS"
        glbSQL = glbSQL & " AND E.CDUF = M.CDUF"
        glbSQL = glbSQL & " AND E.CDMUNICIPIO = M.CDMUNICIPIO"
        glbSQL = glbSQL & " AND INTIPOENDERECO = 1"
        glbSQL = glbSQL & " AND E.cdFornecedor = " & snpFornecedor("cdFornecedor").Value
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpEnderecoFornecedor) Then Exit Function
        'FIM_TRATAMENTO_ERRO
        blnEndereco = False
        ' blnEndereco is True only when the UF, municipality and street codes are all above 0. For
        ' example, cdUF 7 with cdMunicipio 0 leaves it False and selects the free-text address if
        ' one exists. When no free-text row exists, the coded path below runs anyway.
        If snpFornecedor("cdUF").Value > 0 And snpFornecedor("cdMunicipio").Value > 0 And snpFornecedor("cdLogradouro").Value > 0 Then blnEndereco = True
        If Not blnEndereco And Not snpEnderecoFornecedor.EOF Then
            parTabFornecedor(0).NmLogradouro.Value = snpEnderecoFornecedor("dsEndereco").Value
            parTabFornecedor(0).cdCEP = snpEnderecoFornecedor("cdCEP").Value
            parTabFornecedor(0).nmCidade.Value = snpEnderecoFornecedor("nmMunicipio").Value
            parTabFornecedor(0).sgUF.Value = snpEnderecoFornecedor("sgUF").Value
            parTabFornecedor(0).nmBairro.Value = snpEnderecoFornecedor("nmBairro").Value
        Else
            '   localiza logradouro
            '------------------------------------------------------------------------------------------------
            glbSQL = "SELECT NaLogradouro FROM Logradouro "
            ' Street name by UF, municipality and street code. When no Logradouro row exists,
            ' NmLogradouro keeps its previous value.
            glbSQL = glbSQL & " WHERE CDUF = " & snpFornecedor("cdUF").Value
            glbSQL = glbSQL & " AND CDMUNICIPIO = " & snpFornecedor("cdMunicipio").Value
            glbSQL = glbSQL & " AND cdLogradouro = " & snpFornecedor("cdLogradouro").Value
            'TRATAMENTO_ERRO
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpProcura) Then Exit Function
            'FIM_TRATAMENTO_ERRO
            If Not snpProcura.EOF Then
                parTabFornecedor(0).NmLogradouro.Value = snpProcura("NaLogradouro").Value
            End If
            snpProcura.Close()
            '-------------------------------------------------------------------------------------------------
            'Profura posição de  logradouro, caso ele exista na tabela de logradouro do LC
            '-------------------------------------------------------------------------------------------------
            locinPosicaoLogradouro = ProcuraPosicaoLogradouro(snpFornecedor("cdLogradouro").Value, snpFornecedor("nrSegmento").Value)

            ' The Boolean result, stored as Short, is -1 when a PosicaoLogradouro row was found.
            ' In that case loccdCEP and loccdTipoLogradouro were just refreshed, and the
            ' street-type name is put before the street name with one space between. Any other
            ' value means no position row: the street becomes a single space and the CEP falls
            ' back to the first Prefeitura CEP.
            If locinPosicaoLogradouro = -1 Then

                parTabFornecedor(0).NmLogradouro.Value = ProcuraTipoLogradouro(loccdTipoLogradouro) & " " & parTabFornecedor(0).NmLogradouro.Value
                parTabFornecedor(0).cdCEP = loccdCEP
                ' City and UF come from helpers that query the still-open LC connection and
                ' overwrite glbSQL. Val turns the field values into numbers for their parameters.
                parTabFornecedor(0).nmCidade.Value = ProcuraCidadePrefeitura(Val(snpFornecedor("cdMunicipio").Value), Val(snpFornecedor("cdUF").Value))
                parTabFornecedor(0).sgUF.Value = ProcuraEstadoPrefeitura(Val(snpFornecedor("cdUF").Value))
                ' ProcuranmBairro returns the first BAIRRO row of the municipality, not one tied
                ' to the street. Its result is trimmed in this branch only.
                parTabFornecedor(0).nmBairro.Value = Trim(ProcuranmBairro(Val(snpFornecedor("cdUF").Value), Val(snpFornecedor("cdMunicipio").Value)))

            Else
                '   não achou posição de Logradouro , busca o endereço e município da prefeitura
                '---------------------------------------------------------------------------------------------------------
                parTabFornecedor(0).NmLogradouro.Value = " "
                parTabFornecedor(0).cdCEP = ProcuraCEPPrefeitura()
                parTabFornecedor(0).nmCidade.Value = ProcuraCidadePrefeitura(Val(snpFornecedor("cdMunicipio").Value), Val(snpFornecedor("cdUF").Value))
                parTabFornecedor(0).sgUF.Value = ProcuraEstadoPrefeitura(Val(snpFornecedor("cdUF").Value))
                parTabFornecedor(0).nmBairro.Value = ProcuranmBairro(Val(snpFornecedor("cdUF").Value), Val(snpFornecedor("cdMunicipio").Value))

            End If

        End If

        '   LOCALIZAÇÃO DO CONTATO DO FORNECEDOR NO LC
        glbSQL = "SELECT * FROM CONTATOSFORNECEDOR"
        ' Ordering by NRSEQUENCIA makes the first telephone, fax and e-mail in sequence the ones
        ' that are kept.
        glbSQL = glbSQL & " Where cdFornecedor = " & snpFornecedor("cdFornecedor").Value
        glbSQL = glbSQL & " ORDER BY NRSEQUENCIA"
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpContato) Then Exit Function
        'FIM_TRATAMENTO_ERRO

        parTabFornecedor(0).nrTelefone = " "
        ' All four fields start as a single space, so Trim(...) = "" marks a slot not yet filled.
        ' A field stays " " when the supplier has no contact of that type.
        parTabFornecedor(0).nmContato.Value = " "
        parTabFornecedor(0).nrFaxTelex = " "
        parTabFornecedor(0).dsEnderecoInternet = " "

        Do While Not snpContato.EOF
            ' Type 1 fills the telephone and, only together with it, the contact person's name.
            ' Types 2 and 3 fill fax and e-mail. Later rows of a type already filled, and any
            ' other type code, are ignored.
            Select Case snpContato("cdTipoContato").Value

                Case 1 '   Telefone
                    If Trim(parTabFornecedor(0).nrTelefone) = "" Then
                        parTabFornecedor(0).nrTelefone = snpContato("dsNumDescContato").Value
                        parTabFornecedor(0).nmContato.Value = snpContato("nmPessoaContato").Value
                    End If

                Case 2 '   Fax
                    If Trim(parTabFornecedor(0).nrFaxTelex) = "" Then
                        parTabFornecedor(0).nrFaxTelex = snpContato("dsNumDescContato").Value
                    End If

                Case 3 '   E-mail
                    If Trim(parTabFornecedor(0).dsEnderecoInternet) = "" Then
                        parTabFornecedor(0).dsEnderecoInternet = snpContato("dsNumDescContato").Value
                    End If

            End Select
            snpContato.MoveNext()
        Loop
        ' The supplier recordset stays open until here because the address and contact steps read
        ' cdFornecedor and the address codes from it.
        snpFornecedor.Close()
        snpEnderecoFornecedor.Close()

        snpContato.Close()
        funIntFornecedor = True

FimFornecedor:
        ' fecha conexão
        If glbPlataforma <> 1 Then glbDataBaseLCODBC.Close()

        Exit Function

Errotrap:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
    End Function

    ''' <summary>
    ''' Loads the items of one LC purchase order (pedido de empenho) into parArrayItem and, when
    ''' glbUsaCronograma is set, a monthly schedule into parCronogroma. The steps run in order:
    ''' integration check and ODBC open, version read and minimum check, process-type conversion,
    ''' process flags, pedido check, choice of one of four item queries, item loop, then schedule
    ''' allocation. Returns True on success or when integration is not type 2. Returns False on
    ''' every failure and when no parameter row exists. The Finally block runs on every exit, early
    ''' ones included.
    ''' </summary>
    Public Function funIntItensPedido(ByVal pardtMovimento As Date,
                                       ByVal pardtAnoPedidoEmpenho As Short,
                                       ByVal parNrPedidoEmpenho As Integer,
                                       ByVal pardtAnoProcesso As Short,
                                       ByVal parTipoProcesso As Short,
                                       ByVal parNrprocesso As Integer,
                                       ByVal parNrModalidade As Short,
                                       ByVal parCdDespesa As Integer,
                                       ByVal parcdFornecedor As Integer,
                                       ByVal pardtAnoEmpenho As Short,
                                       ByVal parnrEmpenho As Integer,
                                       ByRef parArrayItem() As typItem,
                                       ByRef parCronogroma() As typCronogramaLC,
                                       ByVal parCdUG As Integer,
                                       ByVal parNrReserva As Integer
                                       ) As Boolean

        Dim strCaminhoIniLC As String = "", intIdIntegracao, i As Short
        Dim blnMaiorDescTabela As Boolean

        Dim blnModalidadeTP As Boolean
        Dim strOBJ As String = "", sbSQL As New StringBuilder, snpReserva As DAORecordset
        Dim dblValorCronograma As Double : Dim dblValorRemessa As Double = 0
        Dim TipoPedidoEmpenhoLC As Short
        Dim strSQL As String

        Try

            funIntItensPedido = False

            strSQL = "SELECT dsCaminho, idIntegracao FROM ParametrosIntegracaoLC"
            'TRATAMENTO_ERRO
            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpParametrosIntegracao) Then
                funIntItensPedido = False : Exit Function
            End If
            'FIM_TRATAMENTO_ERRO

            '   Integração automática
            If Not snpParametrosIntegracao.EOF Then
                strCaminhoIniLC = IIf(IsNull(snpParametrosIntegracao("dsCaminho").Value) = True, " ", snpParametrosIntegracao("dsCaminho").Value)
                intIdIntegracao = snpParametrosIntegracao("idIntegracao").Value
            Else
                funIntItensPedido = True : snpParametrosIntegracao.Close()
                funIntItensPedido = False : Exit Function
            End If

            snpParametrosIntegracao.Close()

            '   ver o tipo do integração (1 = Banco de Dados, 2 = Automação, 3 = Webservice)
            If intIdIntegracao <> 2 Then
                '   integração não é por automação ou não preencheu
                funIntItensPedido = True : Exit Function
            End If

            '   Abre o banco de dados de integração
            If fugAbreBancoDadosODBC("LCcetil.ini", strCaminhoIniLC, glbDataBaseLCODBC) = False Then
                funIntItensPedido = False : Exit Function
            End If

            '   Verifica vesão do LC
            locVersaoLC = 0
            ' locVersaoLC is zeroed first, so a missing Parametros row leaves 0 and the concession
            ' flag is never read.
            strSQL = "SELECT nrVersao FROM Parametros"
            'TRATAMENTO_ERRO
            If Not supCreateRecordset(strSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpProcura) Then
                funIntItensPedido = False : Exit Function
            End If
            'FIM_TRATAMENTO_ERRO
            If Not snpProcura.EOF Then
                locVersaoLC = snpProcura("nrVersao").Value
            End If
            snpProcura.Close()

            '   Altera cod Tp Processo CP -> LC
            If parTipoProcesso = enuTipoProcesso.DISPENSA_LLC_28_ART_24 Or parTipoProcesso = enuTipoProcesso.DISPENSA_LLC_29_ART_24 Or parTipoProcesso = enuTipoProcesso.DISPENSA_LLC_27_ART_24 Then
                ' Start of converting the local process code to the LC code. parTipoProcesso is
                ' ByVal, so overwriting it changes only this call's copy, and every later query
                ' uses the LC code. The three dispensa codes become 3, pregão eletrônico becomes 2
                ' and adesão becomes 1.
                parTipoProcesso = 3
            ElseIf parTipoProcesso = enuTipoProcesso.PREGAO_ELETRONICO Then
                parTipoProcesso = 2
            ElseIf parTipoProcesso = enuTipoProcesso.ADESAO Then
                parTipoProcesso = 1
            Else
                ' Other local codes below 5 shift down by one, so 3 becomes 2 and 1 becomes 0.
                ' Codes of 5 and above become Licitatorio (4).
                parTipoProcesso = If(parTipoProcesso < 5, parTipoProcesso - 1, enuTipoProcessoLC.Licitatorio)
            End If

            strSQL = "SELECT nrVersao FROM Parametros"
            'TRATAMENTO_ERRO
            If Not supCreateRecordset(strSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpProcura) Then
                funIntItensPedido = False : Exit Function
            End If
            'FIM_TRATAMENTO_ERRO

            If Not snpProcura.EOF Then
                ' Versions below 5150103 end the call with False after a message. This check uses
                ' its own read of nrVersao rather than locVersaoLC, and strSQL is reused to hold
                ' the message text.
                If snpProcura("nrVersao").Value < 5150103 Then
                    strSQL = "A versão " & snpProcura("nrVersao").Value & " do sistema " & "GARMETIX LC" & " não é compatível com a versão atual do " & "GARMETIX CP" & "." + Chr(13) + Chr(13)
                    strSQL = strSQL & "Favor atualizar os executáveis do GARMETIX LC para a versão 515.01.03."

                    supSMsgBox(strSQL, vbInformation + vbOKOnly)
                    snpProcura.Close()
                    funIntItensPedido = False

                    Exit Function
                End If
            End If
            snpProcura.Close()

            ' Reset on every call so that a previous process's concession flag cannot carry over
            ' when this process is not found or the version is older than 5080300.
            glfConcessao = False
            strSQL = "SELECT idConcessao, inRegistroPreco, inMaiorDescontoTabela, cdTipoModalidade FROM ProcessoLicitatorio "
            strSQL = strSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
            strSQL = strSQL & " AND cdTipoProcesso = " & parTipoProcesso
            strSQL = strSQL & " AND nrProcesso = " & parNrprocesso
            'TRATAMENTO_ERRO
            If Not supCreateRecordset(strSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpProcura) Then
                funIntItensPedido = False : Exit Function
            End If
            'FIM_TRATAMENTO_ERRO
            If snpProcura.EOF Then
                supSMsgBox("Processo Licitatório não localizado no GARMETIX LC.", vbInformation + vbOKOnly)
                funIntItensPedido = False
                snpProcura.Close()
                funIntItensPedido = False : Exit Function
            Else
                If locVersaoLC >= 5080300 Then
                    ' Any non-zero idConcessao counts as a concession.
                    glfConcessao = IIf(snpProcura("idConcessao").Value <> 0, True, False)
                End If
                ' Stored in the module field and later compared with False, so only an
                ' inRegistroPreco of 0 selects the non-registro-de-preço queries.
                locRegistroPreco = snpProcura("inRegistroPreco").Value
                ' A Null inMaiorDescontoTabela counts as False.
                blnMaiorDescTabela = IIf(IsNull(snpProcura("inMaiorDescontoTabela").Value) = True, 0, snpProcura("inMaiorDescontoTabela").Value)
                ' True only for LC process type 3 with modality code 1. It replaces the Proposta
                ' join with the credentialing lookup in the plain item query.
                If parTipoProcesso = enuTipoProcessoLC.inexigibilidade AndAlso CShort(snpProcura("cdTipoModalidade").Value) = enuTipoModalidadeLC.CHAMAMENTO_CREDENCIAMENTO Then
                    blnModalidadeTP = True
                Else
                    blnModalidadeTP = False
                End If
                snpProcura.Close()
            End If

            ' Confirms the pedido exists for this process and supplier before any items are read.
            ' Because the supplier is part of the match, a pedido that belongs to another supplier
            ' is reported as not found.
            strSQL = "SELECT PE.ID_PEDIDO_EMPENHO_TIPO FROM PEDIDO_EMPENHO AS PE"
            strSQL += "  INNER JOIN PROCESSOLICITATORIO AS PRO"
            strSQL += "     ON PE.ID_PROCESSOLICITATORIO = PRO.PKID"
            strSQL += " WHERE PE.ANO = " & pardtAnoPedidoEmpenho
            strSQL += " AND PE.NUMERO = " & parNrPedidoEmpenho
            strSQL += " AND PRO.dtAnoProcesso = " & pardtAnoProcesso
            strSQL += " AND PRO.cdTipoProcesso = " & parTipoProcesso
            strSQL += " AND PRO.nrProcesso = " & parNrprocesso
            strSQL += " AND PE.cd_Fornecedor = " & parcdFornecedor

            'TRATAMENTO_ERRO
            If Not supCreateRecordset(strSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpEmpenho) Then
                funIntItensPedido = False : Exit Function
            End If
            'FIM_TRATAMENTO_ERRO
            If snpEmpenho.EOF Then
                supSMsgBox("Pedido de Empenho não localizado no GARMETIX LC.", vbInformation + vbOKOnly)
                funIntItensPedido = False
                snpEmpenho.Close()
                funIntItensPedido = False
                Exit Function
            Else
                TipoPedidoEmpenhoLC = snpEmpenho("ID_PEDIDO_EMPENHO_TIPO").Value
            End If
            snpEmpenho.Close()

            '   Localização do item do pedido de empenho no LC
            If locRegistroPreco = False Then

                ' Four item queries, chosen first by inRegistroPreco and then by the concession
                ' flag or by inMaiorDescontoTabela. Each one ends with UNION ALL of one synthetic
                ' ProcessoLicitatorio row whose text columns are blank, and the item loop turns
                ' that row into an extra item holding the process object. UNION ALL pairs columns
                ' by position, so a column added to one SELECT needs a placeholder at the same
                ' position in the other.
                If glfConcessao Then
                    strSQL = funMontaSQLConcessao(pardtAnoPedidoEmpenho, parNrPedidoEmpenho,
                                                  pardtAnoProcesso, parTipoProcesso, parNrprocesso)

                Else
                    ' Plain query: pedido items joined to their INSCON_ITEM and then either to the
                    ' supplier's Proposta for the same item, lot and process, or to the
                    ' credentialing lookup. Items missing a Produto or UnidadeMedida row are
                    ' dropped by the inner joins.
                    strSQL = "  SELECT P.CD_FORNECEDOR AS cdFornecedor, "
                    strSQL = strSQL & "        Fornecedor.nmFornecedor,"
                    strSQL = strSQL & "        IO.NUMERO_ITEM AS nrItemProposta, "
                    strSQL = strSQL & "        IO.DESCRICAO_LOTE AS nmLote, "
                    strSQL = strSQL & "        IO.DESCRICAO_ITEM AS dsItemObjeto,"
                    strSQL = strSQL & "        I.QUANTIDADE AS qtItemProposta,"
                    strSQL = strSQL & "        I.VALOR_UNITARIO As vlCotacaoProposta,"
                    strSQL = strSQL & "        (I.QUANTIDADE * I.VALOR_UNITARIO) AS vlCotacaoTotalItem,"
                    If blnModalidadeTP Then
                        ' Credentialing has no Proposta row, so the deadline is an empty string
                        ' and the brand comes from the CI lookup below.
                        strSQL = strSQL & "    '' As dsPrazoExecucaoProposta,"
                        strSQL = strSQL & "    CI.MARCA as MarcaItemProposta,"
                    Else
                        strSQL = strSQL & "        Proposta.dsPrazoExecucaoProposta, "
                        strSQL = strSQL & "        Proposta.MarcaItemProposta,"
                    End If
                    strSQL = strSQL & "        IO.CODIGO_MATERIAL AS cdMaterial,"
                    strSQL = strSQL & "        Produto.dsMaterial, "
                    strSQL = strSQL & "        Produto.daMaterial,"
                    strSQL = strSQL & "        UnidadeMedida.sgUnidadeMedida, "
                    strSQL = strSQL & "        Space(255) as Objeto "
                    strSQL = strSQL & "   FROM PEDIDO_EMPENHO P "
                    strSQL = strSQL & "   INNER JOIN Fornecedor ON P.CD_FORNECEDOR = Fornecedor.cdFornecedor"
                    strSQL = strSQL & "   INNER JOIN PEDIDO_EMPENHO_DESPESA D ON D.ID_PEDIDO_EMPENHO = P.ID"
                    strSQL = strSQL & "   INNER JOIN PEDIDO_EMPENHO_ITEM I ON I.ID_PEDIDO_EMPENHO_DESPESA = D.ID"
                    strSQL = strSQL & "   INNER JOIN INSCON_ITEM IO ON IO.ID = I.ID_INSCON_ITEM"
                    If blnModalidadeTP Then
                        ' OUTER APPLY picks, for each item, this supplier's most recent
                        ' credentialing entry for the same lot and item dated on or before the
                        ' pedido date. OUTER keeps the item when no entry exists, with a Null
                        ' brand.
                        strSQL = strSQL & " OUTER APPLY( SELECT TOP 1 CI.MARCA "
                        strSQL = strSQL & "              FROM VW_CREDENCIAMENTO_ITEM CI "
                        strSQL = strSQL & "              INNER JOIN PROPONENTE PP On PP.ID = CI.ID_PROPONENTE "
                        strSQL = strSQL & "              INNER JOIN ITEMOBJETO IT ON IT.ID = CI.ID_ITEMOBJETO "
                        strSQL = strSQL & "              WHERE CI.ID_PROCESSOLICITATORIO = P.ID_PROCESSOLICITATORIO "
                        strSQL = strSQL & "                And IT.Lote = IO.NUMERO_LOTE "
                        strSQL = strSQL & "                And IT.nrItem= IO.NUMERO_ITEM "
                        strSQL = strSQL & "                And PP.cdFornecedor = P.CD_FORNECEDOR "
                        strSQL = strSQL & "                And CI.DATA <= P.DATA "
                        strSQL = strSQL & "              ORDER BY CI.DATA DESC) "
                        strSQL = strSQL & " AS CI "
                    Else
                        strSQL = strSQL & "   INNER JOIN Proposta"
                        strSQL = strSQL & "      On IO.NUMERO_ITEM = Proposta.nrItemProposta"
                        strSQL = strSQL & "     And IO.NUMERO_LOTE = Proposta.Lote"
                        strSQL = strSQL & "     And IO.ID_PROCESSOLICITATORIO = Proposta.FK_PROCESSO_LICITATORIO"
                        strSQL = strSQL & "     And P.cd_Fornecedor = Proposta.cdFornecedor"
                    End If
                    strSQL = strSQL & "   INNER JOIN Produto On IO.CODIGO_MATERIAL = Produto.cdMaterial"
                    strSQL = strSQL & "   INNER JOIN UnidadeMedida"
                    strSQL = strSQL & "      On Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida"
                    ' The pedido is selected only by number and year. The process enters through
                    ' the joins.
                    strSQL = strSQL & "   WHERE P.NUMERO = " & parNrPedidoEmpenho
                    strSQL = strSQL & "     And P.ANO = " & pardtAnoPedidoEmpenho
                    ' Synthetic row: zeros and single spaces in every item column, plus the first
                    ' 500 characters of daObjeto. It yields one row when the process exists.
                    strSQL = strSQL & " UNION ALL (Select 0 As cdFornecedor, ' ' as nmFornecedor, "
                    strSQL = strSQL & " 0 as nrItemProposta,"
                    strSQL = strSQL & " ' ' as nmLote, "
                    strSQL = strSQL & " ' ' as dsItemObjeto, "
                    strSQL = strSQL & " 0 AS qtItemProposta, "
                    strSQL = strSQL & " 0 as vlCotacaoProposta, "
                    strSQL = strSQL & " 0 AS vlCotacaoTotalItem, "
                    strSQL = strSQL & " ' ' as dsPrazoExecucaoProposta, ' ' as MarcaItemProposta, "
                    strSQL = strSQL & " 0 as cdMaterial, "
                    strSQL = strSQL & " ' ' as dsMaterial, "
                    strSQL = strSQL & " ' ' as daMaterial, "
                    strSQL = strSQL & " ' ' as sgUnidadeMedida, "
                    strSQL = strSQL & " SUBSTRING(CONVERT(text,ProcessoLicitatorio.daObjeto),1,500) as Objeto"
                    strSQL = strSQL & "  FROM ProcessoLicitatorio "
                    strSQL = strSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
                    strSQL = strSQL & "   AND cdTipoProcesso = " & parTipoProcesso
                    strSQL = strSQL & "   AND nrProcesso = " & parNrprocesso
                    strSQL = strSQL & ")"
                End If
            Else
                ' Registro-de-preço with the largest-discount table flag: quantities and prices
                ' come from PEDIDO_EMPENHO_TABELA rows, and the item description is the price
                ' table name TP.DS_TABELA.
                If blnMaiorDescTabela Then
                    strSQL = "SELECT T.LOTE, T.NUMERO_ITEM AS nrItemProposta, "
                    strSQL = strSQL & " TABELA_PRECO_ITEM.CD_PRODUTO AS cdMaterial,"
                    strSQL = strSQL & " T.QUANTIDADE AS qtItemProposta, "
                    strSQL = strSQL & " TABELA.NM_LOTE AS nmLote, "
                    strSQL = strSQL & " TP.DS_TABELA AS dsItemObjeto, "
                    strSQL = strSQL & " Produto.dsMaterial, "
                    strSQL = strSQL & " Produto.daMaterial, "
                    strSQL = strSQL & " UnidadeMedida.sgUnidadeMedida, "
                    strSQL = strSQL & " Fornecedor.nmFornecedor, "
                    strSQL = strSQL & " P.cd_Fornecedor AS cdFornecedor,"
                    strSQL = strSQL & " T.VALOR_UNITARIO AS vlCotacaoProposta,"
                    strSQL = strSQL & " (T.QUANTIDADE * T.VALOR_UNITARIO) AS vlCotacaoTotalItem,"
                    strSQL = strSQL & " Proposta.MarcaItemProposta, "
                    strSQL = strSQL & " Proposta.dsPrazoExecucaoProposta, "
                    strSQL = strSQL & " space(255) as Objeto "
                    strSQL = strSQL & "   FROM PEDIDO_EMPENHO P "
                    strSQL = strSQL & "  INNER JOIN PEDIDO_EMPENHO_TIPO PET "
                    strSQL = strSQL & "     ON PET.ID = P.ID_PEDIDO_EMPENHO_TIPO "
                    strSQL = strSQL & "  INNER JOIN PEDIDO_EMPENHO_DESPESA D "
                    strSQL = strSQL & "     ON D.ID_PEDIDO_EMPENHO = P.ID "
                    strSQL = strSQL & "  INNER JOIN PEDIDO_EMPENHO_TABELA T "
                    strSQL = strSQL & "     ON T.ID_PEDIDO_EMPENHO_DESPESA = D.ID "
                    strSQL = strSQL & "  INNER JOIN Fornecedor "
                    strSQL = strSQL & "     ON P.cd_Fornecedor = Fornecedor.cdFornecedor "
                    strSQL = strSQL & "  INNER JOIN PROPOSTA "
                    strSQL = strSQL & "     ON T.NUMERO_ITEM = PROPOSTA.nrItemProposta "
                    strSQL = strSQL & "    AND T.Lote = PROPOSTA.Lote "
                    strSQL = strSQL & "    AND PROPOSTA.FK_PROCESSO_LICITATORIO = P.ID_PROCESSOLICITATORIO "
                    strSQL = strSQL & "    AND PROPOSTA.CDFORNECEDOR = P.CD_FORNECEDOR "
                    strSQL = strSQL & "   LEFT JOIN TABELA_PRECO_PROCESSO TABELA"
                    strSQL = strSQL & "     ON Proposta.FK_TABELA_PRECO_PROCESSO = TABELA.PKID"
                    strSQL = strSQL & "   LEFT JOIN TABELA_PRECO_ITEM "
                    strSQL = strSQL & "     ON TABELA_PRECO_ITEM.PKID = T.ID_TABELA_PRECO_ITEM"
                    strSQL = strSQL & "  INNER JOIN TABELA_PRECO TP "
                    strSQL = strSQL & "     ON TP.PKID = TABELA_PRECO_ITEM.FK_TABELA_PRECO"
                    strSQL = strSQL & "  INNER JOIN Produto"
                    strSQL = strSQL & "     ON TABELA_PRECO_ITEM.CD_PRODUTO = Produto.cdMaterial"
                    strSQL = strSQL & "  INNER JOIN UnidadeMedida"
                    strSQL = strSQL & "     ON Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida"
                Else
                    ' Registro-de-preço without the table flag: the same data as the plain query,
                    ' but always joined to Proposta, and with Lote as the first column.
                    strSQL = "SELECT II.NUMERO_LOTE AS Lote, "
                    strSQL = strSQL & " II.NUMERO_ITEM AS nrItemProposta, "
                    strSQL = strSQL & " II.CODIGO_MATERIAL AS cdMaterial,"
                    strSQL = strSQL & " I.QUANTIDADE AS qtItemProposta,"
                    strSQL = strSQL & " II.DESCRICAO_LOTE AS nmLote, "
                    strSQL = strSQL & " II.DESCRICAO_ITEM AS dsItemObjeto,"
                    strSQL = strSQL & " Produto.dsMaterial, Produto.daMaterial, "
                    strSQL = strSQL & " UnidadeMedida.sgUnidadeMedida, Fornecedor.nmFornecedor, P.cd_Fornecedor AS cdFornecedor,"
                    strSQL = strSQL & "  I.VALOR_UNITARIO"
                    strSQL = strSQL & " AS vlCotacaoProposta,"
                    strSQL = strSQL & "  (I.QUANTIDADE * I.VALOR_UNITARIO)"
                    strSQL = strSQL & " AS vlCotacaoTotalItem, "
                    strSQL = strSQL & " Proposta.MarcaItemProposta, Proposta.dsPrazoExecucaoProposta, space(255) as Objeto"
                    strSQL = strSQL & " FROM PEDIDO_EMPENHO P"
                    strSQL = strSQL & "   INNER JOIN Fornecedor ON P.cd_Fornecedor = Fornecedor.cdFornecedor"
                    strSQL = strSQL & "   INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = P.ID_PEDIDO_EMPENHO_TIPO "
                    strSQL = strSQL & "   INNER JOIN PEDIDO_EMPENHO_DESPESA D ON D.ID_PEDIDO_EMPENHO = P.ID "
                    strSQL = strSQL & "   INNER JOIN PEDIDO_EMPENHO_ITEM I ON I.ID_PEDIDO_EMPENHO_DESPESA = D.ID "
                    strSQL = strSQL & "   INNER JOIN INSCON_ITEM AS II ON II.ID = I.ID_INSCON_ITEM"
                    strSQL = strSQL & "   INNER JOIN Produto ON II.CODIGO_MATERIAL = Produto.cdMaterial"
                    strSQL = strSQL & "   INNER JOIN UnidadeMedida ON Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida"

                    strSQL = strSQL & "   INNER JOIN PROPOSTA"
                    strSQL = strSQL & "      ON II.NUMERO_ITEM = PROPOSTA.nrItemProposta"
                    strSQL = strSQL & "     And II.NUMERO_LOTE = PROPOSTA.Lote"
                    strSQL = strSQL & "     And PROPOSTA.FK_PROCESSO_LICITATORIO = P.ID_PROCESSOLICITATORIO"
                    strSQL = strSQL & "     And PROPOSTA.CDFORNECEDOR = P.CD_FORNECEDOR"
                End If
                ' This WHERE clause and the UNION ALL after it apply to whichever
                ' registro-de-preço SELECT was built above. The synthetic row's columns follow
                ' that shared order, starting with Lote.
                strSQL = strSQL & " WHERE P.NUMERO = " & parNrPedidoEmpenho
                strSQL = strSQL & "   And P.ANO = " & pardtAnoPedidoEmpenho
                strSQL = strSQL & " UNION ALL "
                strSQL = strSQL & " (SELECT 0 as Lote, 0 as nrItemProposta, "
                strSQL = strSQL & " 0 as cdMaterial, 0 as qtItemProposta, "
                strSQL = strSQL & " ' ' as nmLote, "
                strSQL = strSQL & " ' ' as dsItemObjeto, "
                strSQL = strSQL & " ' ' as dsMaterial, "
                strSQL = strSQL & " ' ' as daMaterial, "
                strSQL = strSQL & " ' ' as sgUnidadeMedida, ' ' as nmFornecedor, "
                strSQL = strSQL & " 0 as cdFornecedor, 0 as vlCotacaoProposta, 0 as vlCotacaoTotalItem, "
                strSQL = strSQL & " ' ' as MarcaItemProposta, "
                strSQL = strSQL & " ' ' as dsPrazoExecucaoProposta,"
                strSQL = strSQL & " SUBSTRING(CONVERT(TEXT,ProcessoLicitatorio.daObjeto),1,500) as Objeto"
                strSQL = strSQL & " FROM ProcessoLicitatorio "
                strSQL = strSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
                strSQL = strSQL & " AND cdTipoProcesso = " & parTipoProcesso
                strSQL = strSQL & " AND nrProcesso = " & parNrprocesso
                strSQL = strSQL & ")"
                '   ------------------------------------------------------------------------------------
            End If

            'TRATAMENTO_ERRO
            If Not supCreateRecordset(strSQL, 512, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpProposta) Then
                funIntItensPedido = False : Exit Function
            End If
            'FIM_TRATAMENTO_ERRO

            If snpProposta.EOF Then
                ' EOF here means neither pedido items nor the process row exist. A process with no
                ' matching items still yields the one object-only row.
                supSMsgBox("Itens do Pedido de Empenho não localizado no GARMETIX LC.", vbInformation + vbOKOnly)
                funIntItensPedido = False
                snpEmpenho.Close() : snpProposta.Close()
                If glbPlataforma <> 1 Then glbDataBaseLCODBC.Close()
                funIntItensPedido = False : Exit Function
            End If

            ' Index 0 stays empty and items start at 1, the synthetic object row included, so
            ' UBound equals the item count.
            ReDim parArrayItem(0)

            Do While Not snpProposta.EOF
                ' Each row, real or synthetic, becomes one element. If dsMaterial, dsItemObjeto
                ' and MarcaItemProposta together trim to empty, as they do for the synthetic row,
                ' the description is the process dsObjeto read afresh. Otherwise it is the three
                ' texts joined by spaces; for example, "Paper", "A4" and "box" give "Paper A4
                ' box".
                ReDim Preserve parArrayItem(UBound(parArrayItem) + 1)
                parArrayItem(UBound(parArrayItem)).NumeroItem = snpProposta("nrItemProposta").Value
                parArrayItem(UBound(parArrayItem)).quantidade = snpProposta("qtItemProposta").Value
                parArrayItem(UBound(parArrayItem)).Unidade.Value = snpProposta("sgUnidadeMedida").Value
                '   ver se é objeto ou material
                If Trim(snpProposta("dsMaterial").Value & snpProposta("dsItemObjeto").Value & snpProposta("MarcaItemProposta").Value) = "" Then
                    '   Se branco deve ser o objeto
                    '   LOCALIZAÇÃO DO OBJETO DO PROCESSO LICITATÓRIO NO LC
                    '   Monta o SQL
                    strSQL = "SELECT dsObjeto FROM ProcessoLicitatorio "
                    ' Process lookup by year, LC type and number, run once for each object-only
                    ' row.
                    strSQL = strSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
                    strSQL = strSQL & " AND cdTipoProcesso = " & parTipoProcesso
                    strSQL = strSQL & " AND nrProcesso = " & parNrprocesso
                    'TRATAMENTO_ERRO
                    If Not supCreateRecordset(strSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpProcura) Then
                        funIntItensPedido = False : Exit Function
                    End If
                    'FIM_TRATAMENTO_ERRO
                    If Not snpProcura.EOF Then
                        strOBJ = snpProcura("dsObjeto").Value
                        parArrayItem(UBound(parArrayItem)).Descrição = strOBJ
                    Else
                        ' When the process row is missing, a fixed error text becomes the
                        ' description and the call continues.
                        parArrayItem(UBound(parArrayItem)).Descrição = "GARMETIX LC - Erro na leitura do Objeto."
                    End If
                    snpProcura.Close()

                Else
                    '   Se não for branco
                    parArrayItem(UBound(parArrayItem)).Descrição = snpProposta("dsMaterial").Value & " " & _
                                                                   snpProposta("dsItemObjeto").Value & " " & _
                                                                   snpProposta("MarcaItemProposta").Value
                End If
                parArrayItem(UBound(parArrayItem)).ValorUnitario = snpProposta("vlCotacaoProposta").Value
                ' Every item carries the same concession flag, the one read for the process.
                parArrayItem(UBound(parArrayItem)).idConcessao = glfConcessao

                snpProposta.MoveNext()
            Loop

            snpProposta.Close()
            snpEmpenho.Close()

            If glbUsaCronograma Then
                ReDim parCronogroma(0)

                ' dblValorRemessa is the VLRESERVADO amount from MOVIMENTOINTEGRACAOPEDIDOLC for
                ' this process, year of dtMovimento, pedido number and IDATUALIZACAO 0, read
                ' through supValorSQL with 0 given as its default. It is the total spread over the
                ' months below.
                dblValorCronograma = 0
                sbSQL.Clear()
                sbSQL.AppendLine("SELECT VLRESERVADO FROM MOVIMENTOINTEGRACAOPEDIDOLC")
                sbSQL.AppendLine(String.Format(" WHERE dtAnoProcesso = {0}", pardtAnoProcesso))
                sbSQL.AppendLine(String.Format(" And nrProcesso = {0}", parNrprocesso))
                sbSQL.AppendLine(String.Format(" AND YEAR(dtMovimento) = {0}", pardtAnoEmpenho))
                sbSQL.AppendLine(String.Format(" And nrPedidoEmpenho = {0}", parnrEmpenho))
                sbSQL.AppendLine(" AND IDATUALIZACAO = 0")
                dblValorRemessa = supValorSQL(sbSQL.ToString(), , glbDatabaseMvtoODBC, "VLRESERVADO", 0)

                sbSQL.Clear()
                ' For each month: the reservation's type 411 amount for this UG, minus that
                ' month's summed type 412 amounts (0 when there are none). Only months with a
                ' positive balance are kept; for example, 1000 under 411 and 300 under 412 give
                ' 700.
                sbSQL.AppendLine("SELECT MC.dtMesCronograma,")
                sbSQL.AppendLine("       MC.vlMovimentoCronograma - COALESCE(MC2.vlEstornado, 0) AS vlCronograma")
                sbSQL.AppendLine("  FROM MovimentoCronograma MC")
                sbSQL.AppendLine("  LEFT JOIN (SELECT SUM(vlMovimentoCronograma) AS vlEstornado, dtMesCronograma")
                sbSQL.AppendLine("			      FROM MovimentoCronograma ")
                sbSQL.AppendLine(String.Format("			     WHERE nrReserva = {0}", parNrReserva))
                sbSQL.AppendLine(String.Format("				   AND cdUnidadeGestora = {0}", parCdUG))
                sbSQL.AppendLine("				   AND cdTipoMovimentoCronograma = 412")
                sbSQL.AppendLine("			 GROUP BY dtMesCronograma) AS MC2")
                sbSQL.AppendLine("    ON MC2.dtMesCronograma = mc.dtMesCronograma")
                sbSQL.AppendLine(String.Format(" WHERE MC.nrReserva = {0}", parNrReserva))
                sbSQL.AppendLine(String.Format("   AND MC.cdUnidadeGestora = {0}", parCdUG))
                sbSQL.AppendLine("    AND MC.cdTipoMovimentoCronograma = 411")
                sbSQL.AppendLine("    AND MC.vlMovimentoCronograma - COALESCE(MC2.vlEstornado,0) > 0")

                If Not supConsultaSQL(sbSQL.ToString(), , glbDatabaseMvtoODBC, snpReserva) Then
                    funIntItensPedido = False
                    Exit Function
                End If

                If Not snpReserva.EOF Then
                    ' The array is sized to RecordCount and filled from index 1, so RecordCount
                    ' must already hold the full row count when the loop starts.
                    ReDim Preserve parCronogroma(snpReserva.RecordCount)

                    For i = 1 To snpReserva.RecordCount
                        parCronogroma(i).Mes = snpReserva("dtMesCronograma").Value
                        parCronogroma(i).vlrCronograma = snpReserva("vlCronograma").Value
                        snpReserva.MoveNext()
                    Next i

                End If
                snpReserva.Close()

                ' Greedy allocation: each month gets the smaller of its balance and what is left
                ' of the remittance. For example, a remittance of 1500 over balances 1000, 800 and
                ' 300 gives 1000, 500 and 0. Since every balance is positive, zeros can only
                ' follow the month where the remittance runs out.
                For i = 1 To UBound(parCronogroma)
                    If CDbl(parCronogroma(i).vlrCronograma) < dblValorRemessa Then
                        dblValorCronograma = parCronogroma(i).vlrCronograma
                    Else
                        dblValorCronograma = dblValorRemessa
                    End If

                    parCronogroma(i).vlrCronograma = dblValorCronograma
                    dblValorRemessa = dblValorRemessa - dblValorCronograma
                Next

                ' Removes those trailing zero months; in the example above the array ends at
                ' UBound 2.
                Call RemoveMesValrZerado(parCronogroma)

            End If

            funIntItensPedido = True

        Catch ex As Exception
            ' Shows the translated message and returns False; the Finally block still runs
            ' afterwards.
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
            funIntItensPedido = False

        Finally

            If glbPlataforma <> 1 Then glbDataBaseLCODBC.Close()

        End Try

    End Function

    ''' <summary>
    ''' Shrinks pCronograma from the top while any element from index 1 upward is 0. On the first
    ''' zero found it removes the last element and starts again by recursion. This gives the wanted
    ''' result when zeros sit only at the end, as funIntItensPedido's allocation produces. For
    ''' example, 1000, 500, 0 loses index 3, and an all-zero array shrinks to UBound 0.
    ''' </summary>
    Private Sub RemoveMesValrZerado(ByRef pCronograma() As typCronogramaLC)
        Dim i As Short = 0

        Try
            i = UBound(pCronograma)
            Do While (i >= 1)
                If pCronograma(i).vlrCronograma = 0 Then
                    ReDim Preserve pCronograma(UBound(pCronograma) - 1)
                    Call RemoveMesValrZerado(pCronograma)
                    Exit Sub
                End If
                i -= 1
            Loop

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the LC delivery-place text for a process. It returns an empty string when
    ''' integration is absent or not type 2, when the ODBC open or a query fails, or when the
    ''' process is not found. The query used depends on locVersaoLC as left by an earlier
    ''' funIntFornecedor or funIntItensPedido call. With 0, the initial value, the
    ''' ProcessoLicitatorio.LocalEntrega column is read directly.
    ''' </summary>
    Public Function funIntLocalEntrega(ByVal pardtAnoProcesso As Short, _
                                       ByVal parTipoProcesso As Short, _
                                       ByVal parNrprocesso As Integer) As String

        Dim strCaminhoIniLC As String = "", intIdIntegracao As Short

        On Error GoTo Errotrap

        funIntLocalEntrega = ""

        glbSQL = "Select idIntegracao, dsCaminho FROM ParametrosIntegracaoLC "
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpParametrosIntegracao) Then Exit Function
        'FIM_TRATAMENTO_ERRO
        If Not snpParametrosIntegracao.EOF Then
            strCaminhoIniLC = IIf(IsNull(snpParametrosIntegracao("dsCaminho").Value) = True, " ", snpParametrosIntegracao("dsCaminho").Value)
            intIdIntegracao = snpParametrosIntegracao("idIntegracao").Value
        Else
            '   Caso registro não encontrado, integração não realizada
            snpParametrosIntegracao.Close()
            Exit Function
        End If

        snpParametrosIntegracao.Close()

        '   ver o tipo do integração (1 = Banco de Dados, 2 = Automação, 3 = Webservice)
        If intIdIntegracao <> 2 Then
            '   integração não é por automação ou não preencheu
            Exit Function

        End If

        '   Abre o banco de dados de integração
        If fugAbreBancoDadosODBC("LCcetil.ini", strCaminhoIniLC, glbDataBaseLCODBC) = False Then
            Exit Function
        End If

        '   Ajusta cod tipo proc CP -> LC
        If parTipoProcesso = enuTipoProcesso.PREGAO_ELETRONICO Then
            ' Only pregão eletrônico is mapped explicitly here. The dispensa and adesão codes go
            ' through the general rule: below 5, minus one; otherwise 4.
            parTipoProcesso = 2
        Else
            parTipoProcesso = If(parTipoProcesso < 5, parTipoProcesso - 1, enuTipoProcessoLC.Licitatorio)
        End If

        '   Monta o SQL
        If locVersaoLC < 5110101 Then
            'Incluido novo processamento com JOIN com a tabela de Local Entrega porque a 
            'coluna LocalEntrega da tabela ProcessoLicitatório não é mais atualizada
            'Fazendo Join com tabela Local Entrega para poder buscar o cdLocalEntrega correto
            glbSQL = "Select LocalEntrega FROM ProcessoLicitatorio "
            ' Older-version path: the process is found by year, converted LC type and number.
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
            glbSQL = glbSQL & " And cdTipoProcesso = " & parTipoProcesso
            glbSQL = glbSQL & " And nrProcesso = " & parNrprocesso

            'TRATAMENTO_ERRO
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpProcura) Then Exit Function
            'FIM_TRATAMENTO_ERRO

            If snpProcura.EOF Then
                supSMsgBox("Processo Licitatório não localizado no GARMETIX LC!", vbOKOnly + vbExclamation)
                snpProcura.Close()
                GoTo FimLocalEntrega
            End If
        Else
            ' From version 5110101 the text comes from LOCALENTREGA through cdLocalEntrega. This
            ' query and its fallback match only on year and number, so the converted
            ' parTipoProcesso is not used on this path.
            glbSQL = "Select L.dsLocalEntrega As LocalEntrega FROM PROCESSOLICITATORIO As P, LOCALENTREGA As L"
            glbSQL = glbSQL & " WHERE P.cdLocalEntrega = L.cdLocalEntrega"
            glbSQL = glbSQL & " And DTANOPROCESSO = " & pardtAnoProcesso
            glbSQL = glbSQL & " And NRPROCESSO = " & parNrprocesso

            'TRATAMENTO_ERRO
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpXRef) Then Exit Function
            'FIM_TRATAMENTO_ERRO

            If snpXRef.EOF Then
                ' When the join finds no row, glbSQL is replaced by a direct read of the
                ' LOCALENTREGA column. When it finds one, glbSQL still holds the join, which runs
                ' again into snpProcura below. Either way, snpProcura supplies the result.
                glbSQL = "Select LOCALENTREGA "
                glbSQL = glbSQL & " FROM PROCESSOLICITATORIO"
                glbSQL = glbSQL & " WHERE DTANOPROCESSO = " & pardtAnoProcesso
                glbSQL = glbSQL & " And NRPROCESSO = " & parNrprocesso
            End If
            'TRATAMENTO_ERRO
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, snpProcura) Then Exit Function
            'FIM_TRATAMENTO_ERRO

            If snpProcura.EOF Then
                supSMsgBox("Processo Licitatório não localizado no GARMETIX LC!", vbOKOnly + vbExclamation)
                snpProcura.Close()
                GoTo FimLocalEntrega
            End If
        End If

        ' Only the first matching row is used.
        funIntLocalEntrega = snpProcura("LOCALENTREGA").Value

        snpProcura.Close()

FimLocalEntrega:
        ' fecha conexão
        If glbPlataforma <> 1 Then glbDataBaseLCODBC.Close()

        Exit Function

Errotrap:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
    End Function

    ''' <summary>
    ''' Tells whether an LC process is of an obras/engenharia purchase kind: it returns True only
    ''' when ProcessoLicitatorio.TpCompra is 3, 4, 24 or 25. False covers both that answer and every
    ''' failure. parOutMsgErro is set only when the process is not found, which lets callers tell
    ''' that case apart. Integration absent or not type 2 gives False with an empty message.
    ''' </summary>
    Public Function funIntProcesso_de_ObrasEngenharia(ByVal pardtAnoProcesso As Short,
                                                       ByVal parTipoProcesso As Short,
                                                       ByVal parNrprocesso As String,
                                                       ByRef parOutMsgErro As String) As Boolean

        Dim strCaminhoIniLC As String = "", intIdIntegracao, TipoProcessoLC As Short

        Dim snpLC As SULibrary.clsContainer, locSQL As String = ""

        On Error GoTo Errotrap

        funIntProcesso_de_ObrasEngenharia = False

        parOutMsgErro = ""

        glbSQL = "Select dsCaminho, idIntegracao FROM ParametrosIntegracaoLC"
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snpParametrosIntegracao) Then
            Exit Function
        End If
        'FIM_TRATAMENTO_ERRO
        If Not snpParametrosIntegracao.EOF Then
            strCaminhoIniLC = IIf(IsNull(snpParametrosIntegracao("dsCaminho").Value) = True, " ", snpParametrosIntegracao("dsCaminho").Value)
            intIdIntegracao = snpParametrosIntegracao("idIntegracao").Value
        Else
            snpParametrosIntegracao.Close()
            Exit Function
        End If

        snpParametrosIntegracao.Close()

        '   ver o tipo do integração (1 = Banco de Dados, 2 = Automação, 3 = Webservice)
        If intIdIntegracao <> 2 Then
            '   integração não é por automação ou não preencheu
            Exit Function
        End If

        '   Abre o banco de dados de integração
        If fugAbreBancoDadosODBC("LCcetil.ini", strCaminhoIniLC, glbDataBaseLCODBC) = False Then
            Exit Function
        End If

        '   Alterar cod Tp processo
        If parTipoProcesso = enuTipoProcesso.DISPENSA_LLC_28_ART_24 Or parTipoProcesso = enuTipoProcesso.DISPENSA_LLC_29_ART_24 Or parTipoProcesso = enuTipoProcesso.DISPENSA_LLC_27_ART_24 Then
            ' Same conversion as in funIntItensPedido, except that adesão has no case of its own.
            ' The result goes to a separate variable and parTipoProcesso is left unchanged.
            TipoProcessoLC = 3
        ElseIf parTipoProcesso = enuTipoProcesso.PREGAO_ELETRONICO Then
            TipoProcessoLC = 2
        Else
            TipoProcessoLC = If(parTipoProcesso < 5, parTipoProcesso - 1, enuTipoProcessoLC.Licitatorio)
        End If

        '   Monta o SQL
        locSQL = "Select TpCompra "
        locSQL = locSQL & " FROM ProcessoLicitatorio "
        locSQL = locSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
        locSQL = locSQL & " And cdTipoProcesso = " & TipoProcessoLC
        ' nrProcesso arrives as a String, so it passes through funSQLAjustaString before being
        ' concatenated, unlike the numeric parameters.
        locSQL = locSQL & " And nrProcesso = " & modFuncoesString.funSQLAjustaString(parNrprocesso)

        snpLC = New SULibrary.clsContainer

        ' Reads through clsContainer on the ODBC connection instead of supCreateRecordset. If
        ' LoadFromSQL returns False, neither the message nor the result is set, so the call
        ' returns False with an empty message.
        If snpLC.LoadFromSQL(locSQL, glbDataBaseLCODBC) Then
            If snpLC.EOF Then
                parOutMsgErro = "Processo Licitatório não localizado no GARMETIX LC."
            Else
                ' Each of the four OrElse terms reads the same field. For example, TpCompra 24
                ' gives True and 5 gives False.
                funIntProcesso_de_ObrasEngenharia = snpLC.FieldByName("TpCompra").AsInteger = 3 _
                                                    OrElse snpLC.FieldByName("TpCompra").AsInteger = 4 _
                                                    OrElse snpLC.FieldByName("TpCompra").AsInteger = 24 _
                                                    OrElse snpLC.FieldByName("TpCompra").AsInteger = 25
            End If
        End If

        snpLC = Nothing

        If glbPlataforma <> 1 Then glbDataBaseLCODBC.Close()

        Exit Function

Errotrap:

        snpLC = Nothing

        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)

    End Function

    ''' <summary>
    ''' Builds the item query for concession processes. Its two halves have the same 13 columns in
    ''' the same order. Unlike the plain query it has no dsPrazoExecucaoProposta or
    ''' vlCotacaoTotalItem, which the item loop in funIntItensPedido does not read, and the brand is
    ''' an empty string. The pedido is chosen by year and number, while the process parameters
    ''' select only the synthetic object row.
    ''' </summary>
    Public Function funMontaSQLConcessao(ByVal pDtAnoEmpenho As Short, ByVal pNrEmpenho As Integer,
                                  ByVal pdtAnoProcesso As Short, ByVal pcdTipoProcesso As Short,
                                  ByVal pnrProcesso As Integer) As String

        '   Empenho de Concessão não empenha contra itens da Ata.  A Ata funciona como autorização
        '   para o fornecedor terceirizar os serviços postados no processo.
        '   A ata prevê um preço para o serviço. O empenho não empenha a ata, mas empenha pagamentos
        '   a serem efetuados ao fornecedor.

        '   Exemplo o deck GRÁFICO.  Temos vários banners (itens do processo), cada um com a mesma
        '   valor ( a distorção de preço não é aceita).  No mercado o DECK definiu a venda da conta
        '   de distribuição de mídia para x% sobre o vlr de cada banner. Daí pode trocar de DECK de banner
        '   em banners, tendo em vista que o valor é igual para todos os banners.
        '   O Empenho de concessão tem como itens despesas (exemplo x% sobre o valor processo referente
        '   ao deck) e posiciona o empenho no primeiro banner ( que seria equivalente levar para o SICONFI
        '   o lançamento de conta de depreciação acumulada em estoque).

        '   Quando um últro banner precisa de mídia, sai outro pedido de empenho a favor da empresa do deck.
        '   Assim também qoa pagamento desse empenho de concessão (faturamento sobre o total da ata).

        '   É uma solução teológica para o problema, mas que há no momento.

        '   :::::::::::::::::::::::::::::::::::::  IMPORTANTE  :::::::::::::::::::::::::::::::::::::::::::::::::::

        '   SQL motado acima retorna 0 para quantidade de itens pois no Itens de pedido de concessão estão amarrados
        '   itens de despesa e Não Itens de obejto.
        '   No final é retornado o objeto do processo para que ele possa ser exportado.

        Try
            ' Items lacking an INSCON_ITEM, Produto or UnidadeMedida row are dropped by the inner
            ' joins. In the synthetic row every text column is blank or empty, so the item loop
            ' replaces its description with the process object.
            funMontaSQLConcessao = "SELECT  P.cd_Fornecedor AS cdFornecedor, Fornecedor.nmFornecedor," &
               " II.NUMERO_ITEM as nrItemProposta, II.DESCRICAO_LOTE AS nmLote, II.DESCRICAO_ITEM AS dsItemObjeto," &
               " I.QUANTIDADE AS qtItemProposta," &
               " I.VALOR_UNITARIO AS vlCotacaoProposta," &
               " '' as MarcaItemProposta," &               '   não saber para que modalidade há marca aqui , pois os itens deveriam ser substiutos, päis o objete ou parcela de altribuição
               " II.CODIGO_MATERIAL AS cdMaterial, Produto.dsMaterial, Produto.daMaterial," &
               " UnidadeMedida.sgUnidadeMedida, space(255) as Objeto" &
               " FROM PEDIDO_EMPENHO P" &
               "      INNER JOIN Fornecedor ON P.cd_Fornecedor = Fornecedor.cdFornecedor" &
               "      INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = P.ID_PEDIDO_EMPENHO_TIPO" &
               "      INNER JOIN PEDIDO_EMPENHO_DESPESA D ON D.ID_PEDIDO_EMPENHO = P.ID" &
               "      INNER JOIN PEDIDO_EMPENHO_ITEM I ON I.ID_PEDIDO_EMPENHO_DESPESA = D.ID" &
               "      INNER JOIN INSCON_ITEM II ON II.ID = I.ID_INSCON_ITEM" &
               "      INNER JOIN Produto ON II.CODIGO_MATERIAL = Produto.cdMaterial" &
               "      INNER JOIN UnidadeMedida ON Produto.cdUnidadeMedida = UnidadeMedida.cdUnidadeMedida" &
               " WHERE P.Ano = " & pDtAnoEmpenho &
               " AND P.NUMERO = " & pNrEmpenho &
               " UNION ALL (SELECT 0 as cdFornecedor, ' ' as nmFornecedor," &
               "  0 as nrItemProposta, ' ' as nmLote,  ' ' as dsItemObjeto,  " &
               " 0 AS qtItemProposta," &
               "  0 as vlCotacaoProposta," &
               " '' as MarcaItemProposta," &
               "  0 as cdMaterial," &
               "  ' ' as dsMaterial," &
               "' ' as daMaterial," &
               "  ' ' as sgUnidadeMedida," &
               " SUBSTRING(CONVERT(text,ProcessoLicitatorio.daObjeto),1,500) as Objeto" &
               " FROM ProcessoLicitatorio " &
               " WHERE dtAnoProcesso = " & pdtAnoProcesso &
               " AND cdTipoProcesso = " & pcdTipoProcesso &
               " AND nrProcesso = " & pnrProcesso & ")"

        Catch ex As Exception
            ' If building the string throws, the message is shown and the function returns Nothing
            ' as its String.
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
        End Try

    End Function

    ''' <summary>
    ''' Returns the first cdCEP of the LC Prefeitura table, or 0 when the table is empty or the
    ''' query fails. Like the other Procura* helpers it neither opens nor closes the LC connection,
    ''' overwrites glbSQL, and tests RecordCount &gt; 0 rather than EOF.
    ''' </summary>
    Public Function ProcuraCEPPrefeitura() As Integer

        Dim rstPrefeitura As DAORecordset

        On Error GoTo Errotrap

        ProcuraCEPPrefeitura = 0

        glbSQL = "SELECT cdCEP FROM Prefeitura"
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, rstPrefeitura) Then Exit Function
        'FIM_TRATAMENTO_ERRO
        If rstPrefeitura.RecordCount > 0 Then
            ProcuraCEPPrefeitura = rstPrefeitura("cdCEP").Value
        End If
        rstPrefeitura.Close()

        Exit Function

Errotrap:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
    End Function

    ''' <summary>
    ''' Municipality name for a municipality and UF code, taken from the first row. Returns an empty
    ''' string when there is no row or on failure; the country is not part of the filter.
    ''' </summary>
    Public Function ProcuraCidadePrefeitura(ByVal parcdMunicipio As Integer, ByVal parcdUF As Short) As String
        Dim rstPrefeitura As DAORecordset

        On Error GoTo Errotrap

        ProcuraCidadePrefeitura = ""

        glbSQL = "SELECT nmMunicipio FROM MUNICIPIO WHERE CDMUNICIPIO = " & parcdMunicipio
        glbSQL = glbSQL & " AND cdUF = " & parcdUF
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, rstPrefeitura) Then Exit Function
        'FIM_TRATAMENTO_ERRO
        If rstPrefeitura.RecordCount > 0 Then
            ProcuraCidadePrefeitura = rstPrefeitura("nmMunicipio").Value
        End If
        rstPrefeitura.Close()

        Exit Function
Errotrap:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
    End Function

    ''' <summary>
    ''' UF abbreviation (sgUF) for a UF code, or an empty string. All columns are selected, but only
    ''' sgUF is read.
    ''' </summary>
    Public Function ProcuraEstadoPrefeitura(ByVal parcdUF As Short) As String

        Dim rstPrefeitura As DAORecordset

        On Error GoTo Errotrap

        ProcuraEstadoPrefeitura = ""

        glbSQL = "SELECT * FROM UNIDADEFEDERACAO WHERE CDUF = " & parcdUF
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, rstPrefeitura) Then Exit Function
        'FIM_TRATAMENTO_ERRO
        If rstPrefeitura.RecordCount > 0 Then
            ProcuraEstadoPrefeitura = rstPrefeitura("sgUF").Value
        End If
        rstPrefeitura.Close()

        Exit Function
Errotrap:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
    End Function

    ''' <summary>
    ''' Returns nmBairro from the first BAIRRO row joined to the given municipality, or an empty
    ''' string. With no ORDER BY, which district comes first is up to the database.
    ''' </summary>
    Public Function ProcuranmBairro(ByVal parcdUF As Short, ByVal parcdMunicipio As Integer) As String
        Dim rstLocalizaBairro As DAORecordset

        On Error GoTo Errotrap

        ProcuranmBairro = ""

        glbSQL = "SELECT * FROM MUNICIPIO, BAIRRO"
        glbSQL = glbSQL & " WHERE MUNICIPIO.CDPAIS = BAIRRO.cdpais"
        glbSQL = glbSQL & " AND MUNICIPIO.CDUF = BAIRRO.cduf"
        glbSQL = glbSQL & " AND MUNICIPIO.cdmunicipio = BAIRRO.cdmunicipio"
        glbSQL = glbSQL & " AND MUNICIPIO.cduf = " & parcdUF
        glbSQL = glbSQL & " AND MUNICIPIO.cdmunicipio = " & parcdMunicipio
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, rstLocalizaBairro) Then Exit Function
        'FIM_TRATAMENTO_ERRO
        If rstLocalizaBairro.RecordCount > 0 Then
            ProcuranmBairro = rstLocalizaBairro("nmBairro").Value
        End If
        rstLocalizaBairro.Close()

        Exit Function
Errotrap:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
    End Function

    ''' <summary>
    ''' Returns True when PosicaoLogradouro has a row for the street code and segment. It then
    ''' stores that row's CEP and street-type code in loccdCEP and loccdTipoLogradouro for the
    ''' caller to read next. On False, both fields keep their earlier values.
    ''' </summary>
    Public Function ProcuraPosicaoLogradouro(ByVal PLogradouro As Integer, ByVal pSegmento As Double) As Boolean

        Dim rstPosicaoLogradouro As DAORecordset

        On Error GoTo Errotrap

        ProcuraPosicaoLogradouro = False

        glbSQL = "SELECT * FROM PosicaoLogradouro" & _
                " where cdLogradouro = " & PLogradouro & _
                " and nrSegmento = " & pSegmento
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, rstPosicaoLogradouro) Then Exit Function
        'FIM_TRATAMENTO_ERRO

        If rstPosicaoLogradouro.RecordCount > 0 Then
            ProcuraPosicaoLogradouro = True
            loccdCEP = rstPosicaoLogradouro("cdCEP").Value
            loccdTipoLogradouro = rstPosicaoLogradouro("CdTipoLogradouro").Value
        End If
        rstPosicaoLogradouro.Close()

        Exit Function
Errotrap:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)

    End Function

    ''' <summary>
    ''' Street-type name for a code, or an empty string. funIntFornecedor puts it before the street
    ''' name with one space between.
    ''' </summary>
    Public Function ProcuraTipoLogradouro(ByVal PTipoLogradouro As Short) As String

        Dim rstTipoLogradouro As DAORecordset

        On Error GoTo Errotrap

        ProcuraTipoLogradouro = ""

        glbSQL = "SELECT NaTipoLogradouro" & _
                " FROM TipoLogradouro" & _
                " where cdTipoLogradouro = " & PTipoLogradouro
        'TRATAMENTO_ERRO
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseLC, glbDataBaseLCODBC, CType(2, SULibrary.TipoRecordset), locPlataformaLC, rstTipoLogradouro) Then Exit Function
        'FIM_TRATAMENTO_ERRO

        If rstTipoLogradouro.RecordCount > 0 Then
            ProcuraTipoLogradouro = rstTipoLogradouro("NaTipoLogradouro").Value
        End If
        rstTipoLogradouro.Close()

        Exit Function
Errotrap:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
    End Function

    ''' <summary>
    ''' Reports whether an LC expense code is in use in the exercise glbExercicio. Returns 2 when it
    ''' appears in ItemDespesa, ProcessoDespesaPesquisa, a pedido de empenho or INSCON_DESPESA,
    ''' checked in that order and stopping at the first hit. Returns 3 when none has it or when
    ''' integration is absent or not type 2. Returns 0 when the parameter read, the ODBC open or
    ''' anything else fails. Parameters come from glbDatabaseCP, filtered by year.
    ''' </summary>
    Public Function funConsisteDespesaLC(ByVal parCdDespesa As Integer) As Short

        Dim rstLC As DAORecordset
        Dim strCaminhoIniLC As String = ""
        Dim intIdIntegracao As Short
        Dim sql As String = String.Empty
        ' Runs a COUNT query on the LC connection and is True when the Quantidade column is above
        ' 0. Zero is passed as supValorSQL's default argument.
        Dim fnQuantidade As Func(Of String, Boolean) = Function(pSql As String) As Boolean
                                                           Return (supValorSQL(pSql,,
                                                                               glbDataBaseLCODBC,
                                                                               "Quantidade", 0) > 0)
                                                       End Function
        Try

            funConsisteDespesaLC = 0
            sql = "SELECT dsCaminho, idIntegracao"
            sql = sql & " FROM ParametrosIntegracaoLC"
            sql = sql & " WHERE dtAnoExercicio = " & Val(glbExercicio)
            'TRATAMENTO_ERRO
            If Not supCreateRecordset(sql, 0, glbDatabaseCP, glbDataBaseCPODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, rstLC) Then
                funConsisteDespesaLC = 0
                Exit Function
            End If
            'FIM_TRATAMENTO_ERRO
            If Not rstLC.EOF Then
                strCaminhoIniLC = IIf(IsNull(rstLC("dsCaminho").Value) = True, " ", rstLC("dsCaminho").Value)
                '   define variável local IntIdIntegracao
                intIdIntegracao = rstLC("idIntegracao").Value
            Else
                rstLC.Close()
                funConsisteDespesaLC = 3
                Exit Function
            End If
            rstLC.Close()

            '   ver o tipo do integração (1 = Banco de Dados, 2 = Automação, 3 = Webservice)
            If intIdIntegracao <> 2 Then
                '   integração não é por automação ou não preencheu
                funConsisteDespesaLC = 3
                Exit Function
            End If

            '   Abre o banco de dados de integração
            If fugAbreBancoDadosODBC("LCcetil.ini", strCaminhoIniLC, glbDataBaseLCODBC) = False Then
                funConsisteDespesaLC = 0
                Exit Function
            End If

            ' REL. DE APROPRIACOES
            Try
                ' ITENS DE DESPESA ?
                sql = " select count(*) Quantidade"
                sql = sql & " from ItemDespesa"
                sql = sql & " where dtAnoExercicio = " & Val(glbExercicio)
                sql = sql & "   and cdDespesa = " & parCdDespesa
                If fnQuantidade(sql) Then
                    funConsisteDespesaLC = 2
                    Exit Function
                End If

                ' PROCESSO LICITATÓRIO - DESPESA ?
                sql = " select count(*) Quantidade"
                sql = sql & " from ProcessoDespesaPesquisa"
                sql = sql & " where dtAnoExercicio = " & Val(glbExercicio)
                sql = sql & "   and cdDespesa = " & parCdDespesa
                If fnQuantidade(sql) Then
                    funConsisteDespesaLC = 2
                    Exit Function
                End If

                'PEDIDO DE EMPENHO (ADESAO TAMBEM)
                sql = " SELECT COUNT(*) QUANTIDADE"
                ' Pedidos are matched by P.ANO and the joined DESPESA code, with no filter on
                ' pedido type, so adesão pedidos are counted too.
                sql = sql & "   FROM PEDIDO_EMPENHO P "
                sql = sql & "  INNER JOIN PEDIDO_EMPENHO_DESPESA D "
                sql = sql & "     ON D.ID_PEDIDO_EMPENHO = P.ID "
                sql = sql & "  INNER JOIN DESPESA DESP "
                sql = sql & "     ON D.ID_DESPESA = DESP.ID "
                sql = sql & "  WHERE P.ANO = " & Val(glbExercicio)
                sql = sql & "    AND DESP.cdDespesa = " & parCdDespesa
                If fnQuantidade(sql) Then
                    funConsisteDespesaLC = 2
                    Exit Function
                End If

                ' INCRIÇÃO
                sql = " SELECT COUNT(ID.ID) AS Quantidade FROM INSCON_DESPESA ID "
                ' Registrations are matched on the year and code of the joined DESPESA row.
                sql = sql & "  INNER JOIN DESPESA D ON D.ID = ID.ID_DESPESA"
                sql = sql & String.Format(" WHERE D.dtAno = {0}", Val(glbExercicio))
                sql = sql & String.Format("   AND D.cdDespesa = {0}", parCdDespesa)
                If fnQuantidade(sql) Then
                    funConsisteDespesaLC = 2
                    Exit Function
                End If
            Finally
                ' Closes the LC connection on each early exit that returns 2 and before falling
                ' through to 3. If a query throws, the connection is closed here before the outer
                ' Catch returns 0.
                If glbPlataforma <> 1 Then glbDataBaseLCODBC.Close()
            End Try

            ' None of the four tables referenced the expense in this exercise.
            funConsisteDespesaLC = 3

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical + vbOKOnly)
            funConsisteDespesaLC = 0
        End Try
    End Function

End Module

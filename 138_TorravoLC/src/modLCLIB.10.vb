' Most functions here look up one value in the licitation database: whether an annulment or
' revocation row exists for a process key, the modality threshold in force on a date, a street
' type name, a supplier's person type, the Saturday flag, a winning supplier and the next
' commitment number. Most of them build SQL into the shared glbSQL or a local string and open a
' recordset through supCreateRecordset. Each reads only the first row and returns a default when
' nothing matches, and most trap exceptions by showing a translated message. Integer keys go
' through ValorInteiroSQL before they reach the SQL text, and ProximoEmpenho hands off to
' BuscaNumeroEmpenhoIntegracaoCP in integrated mode.
Imports System.Globalization
Imports SULibrary
Imports VBLibrary

Partial Public Module modLCLIB

    ''' <summary>
    ''' Returns the nrProcesso of the matching Anulacao row, or 0 when no row matches, the query
    ''' cannot be opened, or a key is not an integer (ValorInteiroSQL throws, a message is shown,
    ''' and the 0 set first stands).
    ''' </summary>
    Public Function funProcuraAnulacao(pdtAnoProcesso As String, pNrProcesso As String, pcdTipoProcesso As String) As Integer
        Dim Rst As DAORecordset
        Try

            funProcuraAnulacao = 0

            ' glbSQL is shared module state, so every lookup here overwrites it and the text must
            ' be used before another lookup runs.
            glbSQL = "SELECT nrProcesso FROM Anulacao where dtAnoProcesso = " & ValorInteiroSQL(pdtAnoProcesso)
            glbSQL = glbSQL & " and nrProcesso = " & ValorInteiroSQL(pNrProcesso)
            glbSQL = glbSQL & " and cdTipoProcesso = " & ValorInteiroSQL(pcdTipoProcesso)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Not Rst.EOF Then funProcuraAnulacao = Rst("NrProcesso").Value

            Rst.Close()

        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as funProcuraAnulacao, against Revogacao; 0 means no revocation was found or the
    ''' lookup failed.
    ''' </summary>
    Public Function FunProcuraRevogacao(pdtAnoProcesso As String, pNrProcesso As String, pcdTipoProcesso As String) As Integer
        Dim Rst As DAORecordset
        Try

            FunProcuraRevogacao = 0

            glbSQL = "SELECT nrProcesso FROM Revogacao where dtAnoProcesso = " & ValorInteiroSQL(pdtAnoProcesso)
            glbSQL = glbSQL & " and nrProcesso = " & ValorInteiroSQL(pNrProcesso)
            glbSQL = glbSQL & " and cdTipoProcesso = " & ValorInteiroSQL(pcdTipoProcesso)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Not Rst.EOF Then FunProcuraRevogacao = Rst("NrProcesso").Value

            Rst.Close()

        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the threshold for a modality from the newest VALORLICITACAO row published on or
    ''' before the reference date, doubled or tripled when PREFEITURA describes a consortium; 0 when
    ''' no table applies or on error.
    ''' </summary>
    Public Function ProcuraTabelaValor(ptpCompra As Short, ptpModalidade As Short, ptpDataReferencia As String) As Decimal
        Dim Rst As DAORecordset
        Dim lcTipoEntidade As String

        Try

            Dim vlValorProcura As Decimal

            lcTipoEntidade = String.Empty

            vlValorProcura = 0

            ' An empty reference date falls back to today; the Date is converted implicitly to
            ' this String parameter.
            If ptpDataReferencia = "" Then
                ptpDataReferencia = Now.Date
            End If

            Dim sql As String

            ' TOP 1 with the descending order picks the most recent publication not later than the
            ' reference date.
            sql = "SELECT top 1 " &
                  " dtDiarioOficial      " &
                  " ,nrPortaria          " &
                  " ,vlDispensavel1      " &
                  " ,vlConcorrencia1     " &
                  " ,vlTomadaPreco1      " &
                  " ,vlConvite1          " &
                  " ,vlDispensavel2      " &
                  " ,vlConcorrencia2     " &
                  " ,vlTomadaPreco2      " &
                  " ,vlConvite2          " &
                  " From VALORLICITACAO  " &
                  " Where dtDiarioOficial <= " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ptpDataReferencia, enuContainerDataType.dtmContainerTypeDate, False) &
                  " order by dtDiarioOficial desc "


            If Not supCreateRecordset(sql, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, Rst) Then
                ProcuraTabelaValor = 0
                Exit Function
            End If
            If Rst.RecordCount <= 0 Then
                ProcuraTabelaValor = 0
                Exit Function
            End If

            ' With TOP 1 the recordset holds a single row, so moving last stays on it.
            Rst.MoveLast(0)

            ' Purchase types that count as works or engineering services read the columns ending
            ' in 2; all others read those ending in 1.
            If Not clsFinalidadeProcessoService.EhObraOuServicoEngenharia(ptpCompra) Then

                ' Modalities 0 to 3 map to dispensable, concorrência, tomada de preço and convite;
                ' any other value leaves 0, which the consortium multiplier keeps at 0.
                Select Case ptpModalidade
                    Case 0 : vlValorProcura = Rst("VlDispensavel1").Value
                    Case 1 : vlValorProcura = Rst("VlConcorrencia1").Value
                    Case 2 : vlValorProcura = Rst("VlTomadaPreco1").Value
                    Case 3 : vlValorProcura = Rst("VlConvite1").Value
                End Select

            Else

                Select Case ptpModalidade
                    Case 0 : vlValorProcura = Rst("VlDispensavel2").Value
                    Case 1 : vlValorProcura = Rst("VlConcorrencia2").Value
                    Case 2 : vlValorProcura = Rst("VlTomadaPreco2").Value
                    Case 3 : vlValorProcura = Rst("VlConvite2").Value
                End Select

            End If

            Rst.Close()

            ' PREFEITURA is read without a filter, so only its first row decides the multiplier.
            If Not supCreateRecordset("SELECT TIPO_ENTIDADE, NUMERO_ENTIDADES FROM PREFEITURA  ", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, Rst) Then
                ProcuraTabelaValor = 0
                Exit Function
            End If

            ' A missing row or a null entity type leaves the table value unchanged.
            If Not Rst.EOF AndAlso Not IsNull(Rst("TIPO_ENTIDADE").Value) Then

                If Rst("TIPO_ENTIDADE").Value = enuTipoEntidade.Consórcio Then

                    ' For example, a base of 100000 becomes 300000 for a consortium of 4 entities
                    ' and 200000 for one of 3 or fewer.
                    If Rst("NUMERO_ENTIDADES").Value > 3 Then
                        vlValorProcura = vlValorProcura * 3
                    Else
                        vlValorProcura = vlValorProcura * 2
                    End If

                End If
            End If

            Rst.Close()

            ProcuraTabelaValor = vlValorProcura
        Catch exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            ProcuraTabelaValor = 0
        End Try
    End Function

    ''' <summary>
    ''' Returns the street type name for the code, or an empty string when no row matches or the
    ''' lookup fails.
    ''' </summary>
    Public Function ProcuraTipoLogradouro(ByVal PTipoLogradouro As String) As String
        Dim Rst As DAORecordset
        Try

            ProcuraTipoLogradouro = ""
            glbSQL = "SELECT NaTipoLogradouro FROM TipoLogradouro where cdTipoLogradouro = " & ValorInteiroSQL(PTipoLogradouro)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount > 0 Then
                ProcuraTipoLogradouro = Rst("naTipoLogradouro").Value
            End If

            Rst.Close()

        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns the supplier's inPessoaFisicaJuridica flag, or 0 when the supplier is not found or
    ''' the lookup fails.
    ''' </summary>
    Public Function ProcuratpPessoa(ByVal pcdFornecedor As String) As Short
        Dim Rst As DAORecordset
        Try

            ProcuratpPessoa = 0

            glbSQL = "SELECT inPessoaFisicaJuridica FROM Fornecedor"
            glbSQL = glbSQL & " WHERE cdFornecedor = " & ValorInteiroSQL(pcdFornecedor)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Not Rst.EOF Then ProcuratpPessoa = Rst("inPessoaFisicaJuridica").Value

            Rst.Close()

        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the TrabalhaSabado value of the first Prefeitura row, or an empty string when the
    ''' table is empty or the query fails.
    ''' </summary>
    Public Function ProcuraTrabalhaSabado() As String
        Dim Rst As DAORecordset
        Try
            ProcuraTrabalhaSabado = ""
            glbSQL = "Select TrabalhaSabado from Prefeitura"
            If Not supCreateRecordset(glbSQL, 0, glbDataBase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, Rst) Then
                Exit Function
            End If
            If Rst.RecordCount > 0 Then
                ProcuraTrabalhaSabado = Rst("TrabalhaSabado").Value
            End If
            Rst.Close()
        Catch exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' With no declared return type this returns Object: the supplier code when that supplier has a
    ''' proposal marked winning ('S') in the process, otherwise 0.
    ''' </summary>
    Public Function ProcuraVencedor(pdtAnoProcesso As String, pNrProcesso As String, pcdTipoProcesso As String, pcdFornecedor As String)
        Dim Rst As DAORecordset
        Try

            ProcuraVencedor = 0

            glbSQL = "SELECT cdFornecedor FROM Proposta WHERE dtAnoProcesso = " & ValorInteiroSQL(pdtAnoProcesso)
            glbSQL = glbSQL & " and nrProcesso = " & ValorInteiroSQL(pNrProcesso)
            glbSQL = glbSQL & " and cdTipoProcesso = " & ValorInteiroSQL(pcdTipoProcesso)
            glbSQL = glbSQL & " and cdFornecedor = " & ValorInteiroSQL(pcdFornecedor)
            glbSQL = glbSQL & " and inVencedor = 'S'"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma, Rst) Then
                Exit Function
            End If

            If Rst.RecordCount > 0 Then
                ProcuraVencedor = Rst("cdFornecedor").Value
            End If

            Rst.Close()

        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Numbers the next commitment for a year as the largest NUMERO below 9999999 plus one, so a
    ''' maximum of 120 gives 121; any error returns 0, which callers must treat as failure.
    ''' </summary>
    Public Function ProximoEmpenho(pDtAnoEmpenho As Short, pIntegrado As String) As Integer
        Try
            Dim nrEmpenho As Integer

            Dim loSql As New Text.StringBuilder(String.Empty)
            loSql.AppendLine("SELECT MAX(NUMERO) AS Maior")
            ' UPDLOCK takes update locks on the rows read, so another session reading with the
            ' same hint waits; this holds only for the life of the enclosing transaction.
            loSql.AppendLine("  FROM PEDIDO_EMPENHO WITH (UPDLOCK)")
            loSql.AppendLine(" WHERE NUMERO < 9999999") 'Verificação do manual orçamentário para número do empenho.
            loSql.AppendLine(String.Format("  AND ANO = {0}", pDtAnoEmpenho))

            nrEmpenho = SULibrary.modSUSQL.supValorSQL(loSql.ToString(), 0, SULibrary.modSUSQL.glbDataBaseODBC, "Maior", 0)
            nrEmpenho += 1

            ' In integrated mode the candidate is moved past numbers already recorded in
            ' MovimentoIntegracaoPedidoLCCP.
            If pIntegrado = "S" Then
                nrEmpenho = BuscaNumeroEmpenhoIntegracaoCP(pDtAnoEmpenho, nrEmpenho)
            End If

            Return nrEmpenho

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Parses with invariant culture, so surrounding spaces and a leading sign are accepted (" 42"
    ''' gives "42", "-7" gives "-7"). Empty, non-numeric or out-of-range input throws, which each
    ''' caller's Catch reports, and only digits and a sign reach the SQL.
    ''' </summary>
    Private Function ValorInteiroSQL(pValor As String) As String
        Return Long.Parse(pValor, NumberStyles.Integer, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Checks the candidate against MovimentoIntegracaoPedidoLCCP for the same year and recurses
    ''' with the next number while it is taken, so with 121 and 122 used a start of 121 returns 123.
    ''' Recursion depth equals the length of that run of used numbers.
    ''' </summary>
    Private Function BuscaNumeroEmpenhoIntegracaoCP(pDtAnoEmpenho As Short, pNrEmpenho As Integer) As Integer
        Dim Rst As DAORecordset
        Try

            Dim loSql As New Text.StringBuilder(String.Empty)
            loSql.AppendLine("SELECT nrPedidoEmpenho ")
            loSql.AppendLine("  FROM MovimentoIntegracaoPedidoLCCP")
            loSql.AppendLine(String.Format("WHERE nrPedidoEmpenho = {0}", pNrEmpenho))
            loSql.AppendLine(String.Format("  AND dtAnoProcesso = {0}", pDtAnoEmpenho))

            ' If the check cannot run, the candidate is returned unchecked.
            If Not supConsultaSQL(loSql.ToString(), 0, glbDataBaseODBC, Rst) Then
                Return pNrEmpenho
            End If

            If Not Rst.EOF Then
                Return BuscaNumeroEmpenhoIntegracaoCP(pDtAnoEmpenho, pNrEmpenho + 1)
            Else
                Return pNrEmpenho
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Return pNrEmpenho
        Finally
            ' Each recursion level closes its own recordset here after the deeper call has
            ' returned.
            Rst.Close()

        End Try
    End Function


End Module

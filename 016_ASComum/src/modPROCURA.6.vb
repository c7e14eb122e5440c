' Lookup functions for stock data: each builds a SQL query from its arguments, opens it through
' supCreateRecordset with the active-records criterion, and copies one field of the first returned
' row into its return value. The return value is set to a default before the query runs, so a
' missing row or a recordset that does not open leaves that default ("", " " or 0) for the caller.
' Most functions build the statement in glbSQL, so each call overwrites the text of the previous
' one. Errors jump to a TrataErro label that shows the translated error through supSMsgBox.
' funProxChaveMovto instead reads and advances the counter row in ContadorRegistro to hand out
' Movimento keys.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Module modPROCURA


    ''' <summary>
    ''' Returns sgUF for the unit matched by both pcdPais and pcdUF, or nmUF when parRetornaNomeUF
    ''' is True; returns "" when no row matches.
    ''' </summary>
    Public Function funProcurasgUF(pcdPais As Integer, pcdUF As Integer, Optional parRetornaNomeUF As Boolean = False) As String
        Dim rstBusca As DAORecordset
        funProcurasgUF = ""

        On Error GoTo TrataErro

        glbSQL = "SELECT sgUF, nmUF FROM UnidadeFederacao "
        glbSQL = glbSQL & " WHERE cdPais = " & pcdPais
        glbSQL = glbSQL & " and cdUF = " & pcdUF

        '/*** Abre Recordset ***/
        If supCreateRecordset(glbSQL, 0, glbDatabase,
                                 glbDataBaseODBC, TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstBusca) Then

            ' Only the first row is read, since the country and unit codes together select the
            ' unit.
            If Not rstBusca.EOF Then
                If parRetornaNomeUF Then
                    funProcurasgUF = rstBusca("nmUF").Value
                Else
                    ' Only the sgUF branch checks for Null; when sgUF is Null the return value
                    ' stays "" instead of taking a Null.
                    If Not IsNull(rstBusca("sgUF").Value) Then
                        funProcurasgUF = rstBusca("sgUF").Value
                    End If
                End If
            End If

            '/*** Fecha Recordset ***/
            rstBusca.Close()
        End If
        ' Exit Function keeps the normal path from running into the error handler below and
        ' showing a message.
        Exit Function

' Any error while querying or reading a field lands here; after the message the caller gets
' whatever had already been assigned, "" if nothing had been.
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function

    ''' <summary>
    ''' Looks up the unit abbreviation by unit code; unlike the other text lookups here, the default
    ''' when nothing is found is a single space, not "".
    ''' </summary>
    Public Function funProcuraSgUnidadeMedida(ByVal parCodigo As Integer) As String
        Dim rstProduto As DAORecordset

        On Error GoTo TrataErro

        funProcuraSgUnidadeMedida = " "
        '/*** Define Comando SQL ***/
        glbSQL = "SELECT sgUnidadeMedida FROM Unidademedida where cdUnidadeMedida = " & parCodigo


        '/*** Abre Recordset ***/
        If supCreateRecordset(glbSQL, 0, glbDatabase,
                                 glbDataBaseODBC, TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstProduto) Then

            ' Tests RecordCount rather than EOF; any positive count means the current row is the
            ' first match and is read.
            If rstProduto.RecordCount > 0 Then
                funProcuraSgUnidadeMedida = rstProduto("sgUnidadeMedida").Value
            End If

            '/*** Fecha Recordset ***/
            rstProduto.Close()

        End If

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    ''' <summary>
    ''' Finds the unit abbreviation of a material by joining Produto to UnidadeMedida on
    ''' cdUnidadeMedida and filtering Produto rows by cdMaterial.
    ''' </summary>
    Public Function funProcuraSgUnidadeMedidaMaterial(ByVal pcdMaterial As Integer) As String
        Dim rstProduto As DAORecordset

        On Error GoTo TrataErro

        funProcuraSgUnidadeMedidaMaterial = ""
        '/*** Define Comando SQL ***/
        glbSQL = "SELECT sgUnidadeMedida FROM UnidadeMedida, Produto "
        glbSQL = glbSQL & " WHERE UnidadeMedida.cdUnidadeMedida = Produto.cdUnidadeMedida"
        glbSQL = glbSQL & " AND cdMaterial = " & pcdMaterial

        '/*** Abre Recordset ***/
        If supCreateRecordset(glbSQL, 512, glbDatabase,
                                 glbDataBaseODBC, TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstProduto) Then

            If Not rstProduto.EOF Then
                funProcuraSgUnidadeMedidaMaterial = rstProduto("sgUnidadeMedida").Value
            End If

            '/*** Fecha Recordset ***/
            rstProduto.Close()

        End If

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    ''' <summary>
    ''' Returns the tank description and fills the three ByRef arguments with capacity, remaining
    ''' balance and material code; when no tank matches, those arguments keep the values the caller
    ''' passed in.
    ''' </summary>
    Public Function funProcuraTanqueCombustivel(parCodigo As String, ByRef parCapacidade As Integer,
    ByRef parSaldo As Integer, ByRef parMaterial As Integer) As String
        Dim rstTanque As DAORecordset

        On Error GoTo TrataErro

        Dim strSQL As String

        strSQL = "SELECT DsTqCombustivel, QtCapacidade, QtSaldoRestante, CdMaterial"
        funProcuraTanqueCombustivel = ""
        strSQL = strSQL & " FROM TanqueCombustivel"
        ' Val turns the text code into a number, so "12A" queries tank 12 and text without a
        ' leading number queries tank 0.
        strSQL = strSQL & " WHERE CdTqCombustivel = " & Val(parCodigo)

        '/*** Abre Recordset ***/
        If supCreateRecordset(strSQL, 0, glbDatabase,
                                 glbDataBaseODBC, TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstTanque) Then
            If Not rstTanque.EOF Then
                funProcuraTanqueCombustivel = rstTanque("DsTqCombustivel").Value
                '/* Atribui os valores para as variáveis */
                parCapacidade = rstTanque("QtCapacidade").Value
                ' The outputs are assigned one by one, so an error on a later field leaves the
                ' earlier ones already changed for the caller.
                parSaldo = rstTanque("QtSaldoRestante").Value
                parMaterial = rstTanque("cdMaterial").Value
            End If
            rstTanque.Close()

        End If
        Exit Function

' The function returns after the message; the Resume below sits after Exit Function and is not
' reached from this handler.
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Function
        Resume

    End Function


    ''' <summary>
    ''' Returns the CdTpMaterial of a material; the inner join with TipoMaterial means a material
    ''' whose type code has no TipoMaterial row also yields 0.
    ''' </summary>
    Public Function funProcuraTipoMaterial(parCodigo As String) As Integer
        Dim rstProduto As DAORecordset

        funProcuraTipoMaterial = 0

        On Error GoTo TrataErro

        ' An empty or non-numeric code gives Val = 0, so the function returns 0 without querying.
        If Val(parCodigo) = 0 Then
            Exit Function
        End If

        '/*** Define Comando SQL ***/
        glbSQL = "SELECT Material.CdMaterial, Material.CdTpMaterial "
        glbSQL = glbSQL & " FROM Material INNER JOIN TipoMaterial ON Material.CdTpMaterial = TipoMaterial.CdTpMaterial"
        glbSQL = glbSQL & " WHERE Material.CdMaterial=" & Val(parCodigo)

        '/*** Abre Recordset ***/
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstProduto) Then

            If Not rstProduto.EOF Then
                funProcuraTipoMaterial = rstProduto("CdTpMaterial").Value
            End If

            '/*** Fecha Recordset ***/
            rstProduto.Close()

        End If

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function

    ''' <summary>
    ''' Reads tpMaterial from Produto, a different table and column than funProcuraTipoMaterial; it
    ''' has no zero check, so "" queries cdMaterial = 0.
    ''' </summary>
    Public Function funProcuraTpMaterial(parMaterial As String) As Short
        Dim rstTpMaterial As DAORecordset

        On Error GoTo TrataErro

        funProcuraTpMaterial = 0

        If supCreateRecordset("SELECT tpMaterial FROM Produto " &
                              " WHERE cdMaterial = " & Val(parMaterial),
                              0,
                              glbDatabase, glbDataBaseODBC,
                              TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstTpMaterial) Then
            If Not rstTpMaterial.EOF Then
                funProcuraTpMaterial = rstTpMaterial("tpMaterial").Value
            End If
            rstTpMaterial.Close()
        End If
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function

    ''' <summary>
    ''' Returns, converted with Str6, the most recent dtMovimento of a movement with operation 7, 12
    ''' or 13 for this material and supplier; "" when there is none.
    ''' </summary>
    Public Function funProcuraUltimaCompra(parcdFornecedor As Integer, parcdMaterial As Integer) As String
        Dim rstBusca As DAORecordset

        On Error GoTo TrataErro

        funProcuraUltimaCompra = ""

        ' TOP 1 combined with ORDER BY dtMovimento DESC keeps only the latest date; when several
        ' rows share that date, any one of them may come back.
        glbSQL = "SELECT TOP 1 dtMovimento FROM Movimento WHERE cdMaterial = " & parcdMaterial
        glbSQL = glbSQL & " AND cdOperacao IN (7, 12, 13) AND cdFornecedor = " & parcdFornecedor
        glbSQL = glbSQL & " ORDER BY dtMovimento DESC"

        '/*** Abre Recordset ***/
        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstBusca) Then

            If Not rstBusca.EOF Then
                funProcuraUltimaCompra = Str6(rstBusca("dtMovimento").Value)
            End If

        End If

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    Public Function funProcuraUnidadeMedida(ByVal parCodigo As Integer) As String
        Dim rstProduto As DAORecordset

        '/*** Define Comando SQL ***/
        On Error GoTo TrataErro

        funProcuraUnidadeMedida = ""

        '/*** Abre Recordset ***/
        If supCreateRecordset("SELECT U.dsUnidadeMedida " &
                              "  FROM PRODUTO AS P INNER JOIN UNIDADEMEDIDA U" &
                              "    ON P.cdUnidadeMedida = U.cdUnidadeMedida" &
                              " WHERE P.CDMATERIAL = " & parCodigo,
                              0, glbDatabase,
                                 glbDataBaseODBC, TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstProduto) Then

            If Not rstProduto.EOF Then
                funProcuraUnidadeMedida = rstProduto("dsUnidadeMedida").Value
            End If

            '/*** Fecha Recordset ***/
            rstProduto.Close()

        End If

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    ''' <summary>
    ''' Uses the same filter and ordering as funProcuraUltimaCompra but returns quantity times unit
    ''' price of that latest movement, turned into text by the String return type.
    ''' </summary>
    Public Function funProcuraValorUltimaCompra(parcdFornecedor As Integer, parcdMaterial As Integer) As String
        Dim rstBusca As DAORecordset

        On Error GoTo TrataErro

        funProcuraValorUltimaCompra = ""

        glbSQL = "SELECT TOP 1 dtMovimento, qtdeComprada, vlPrecoUnitario FROM Movimento WHERE cdMaterial = " & parcdMaterial
        glbSQL = glbSQL & " And cdOperacao IN (7, 12, 13) And cdFornecedor = " & parcdFornecedor
        glbSQL = glbSQL & " ORDER BY dtMovimento DESC"

        '/*** Abre Recordset ***/
        If supCreateRecordset(glbSQL, 0, glbDatabase,
                                 glbDataBaseODBC, TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstBusca) Then

            If Not rstBusca.EOF Then
                ' Example: qtdeComprada 3 and vlPrecoUnitario 2.5 give 7.5, returned as text
                ' formatted in the current culture.
                funProcuraValorUltimaCompra = rstBusca("qtdeComprada").Value * rstBusca("vlPrecoUnitario").Value
            End If

        End If

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    ''' <summary>
    ''' Returns vlCustoItem of the single movement whose nrLancamento matches, or 0 when none does.
    ''' </summary>
    Public Function funProcuravlCusto(pnrLancamento As Integer) As Decimal
        Dim rstMovto As DAORecordset

        On Error GoTo TrataErro

        funProcuravlCusto = 0

        If supCreateRecordset("SELECT vlCustoItem" &
                              " FROM Movimento WHERE nrLancamento = " & pnrLancamento,
                              0,
                              glbDatabase, glbDataBaseODBC,
                              TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstMovto) Then
            If Not rstMovto.EOF Then
                funProcuravlCusto = rstMovto("vlCustoItem").Value
            End If
            rstMovto.Close()
        End If

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    ''' <summary>
    ''' Returns as Object the vlCustoItem of the operation-7 movement for one note number, series,
    ''' warehouse and material; the default stays the Integer 0 when nothing matches.
    ''' </summary>
    Public Function funProcuravlCustoItemNota(pnrNota As String, pnrSerie As String, pcdAlmoxarifado As Short, pcdMaterial As Integer) As Object
        Dim rstMovto As DAORecordset

        On Error GoTo TrataErro

        funProcuravlCustoItemNota = 0
        ' Text values go inside double quotes, with any embedded double quote doubled, so a note
        ' 12"3 becomes "12""3" in the statement.
        glbSQL = "SELECT vlCustoItem FROM Movimento WHERE nrDocumento = " & Chr(34) & Replace(pnrNota, Chr(34), Chr(34) & Chr(34)) & Chr(34)
        ' An empty series is compared as a single space, so it matches rows whose nrSerie holds "
        ' ".
        glbSQL = glbSQL & " And nrSerie = " & Chr(34) & If(pnrSerie = "", " ", Replace(pnrSerie, Chr(34), Chr(34) & Chr(34))) & Chr(34)
        glbSQL = glbSQL & " And cdOperacao = " & 7
        glbSQL = glbSQL & " And cdAlmoxarifado = " & pcdAlmoxarifado
        glbSQL = glbSQL & " And cdMaterial = " & pcdMaterial

        '/*** Abre Recordset ***/
        If supCreateRecordset(glbSQL, 0, glbDatabase,
                                 glbDataBaseODBC, TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstMovto) Then
            If Not rstMovto.EOF Then
                funProcuravlCustoItemNota = rstMovto("vlCustoItem").Value
            End If

            '/*** Fecha Recordset ***/
            rstMovto.Close()

        End If

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    ''' <summary>
    ''' Returns, as Decimal inside Object, the vlCustoMedio of the operation 1 or 2 movement for a
    ''' requisition, warehouse and material.
    ''' </summary>
    Public Function funProcuravlCustoMedioRequisicao(pnrRequisicao As String, pcdAlmoxarifado As Short, pcdMaterial As Integer) As Object
        Dim rstMovto As DAORecordset

        On Error GoTo TrataErro

        funProcuravlCustoMedioRequisicao = 0

        glbSQL = "SELECT vlCustoMedio FROM Movimento WHERE "

        ' The global flag chooses the column the requisition number is matched against: nrRecibo
        ' while the requisition is pending, nrDocumento otherwise.
        If glbinRequisicaoPendente Then
            glbSQL = glbSQL & " nrRecibo = "
        Else
            glbSQL = glbSQL & " nrDocumento = "
        End If

        glbSQL = glbSQL & Chr(34) & Replace(pnrRequisicao, Chr(34), Chr(34) & Chr(34)) & Chr(34)
        glbSQL = glbSQL & " And (cdOperacao = 1 Or cdOperacao = 2)"
        glbSQL = glbSQL & " And cdAlmoxarifado = " & pcdAlmoxarifado
        glbSQL = glbSQL & " And cdMaterial = " & pcdMaterial

        If supCreateRecordset(glbSQL, 0, glbDatabase,
                                    glbDataBaseODBC, TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstMovto) Then
            If Not rstMovto.EOF Then
                funProcuravlCustoMedioRequisicao = CDec(rstMovto("vlCustoMedio").Value)
            End If

            '/*** Fecha Recordset ***/
            rstMovto.Close()
        End If
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    ''' <summary>
    ''' Returns the current average cost held in Saldo for one warehouse and material, or 0 when no
    ''' balance row exists.
    ''' </summary>
    Public Function funProcuravlCustoMedioSaldo(pcdAlmoxarifado As Short, pcdMaterial As Integer) As Decimal
        Dim rstSaldo As DAORecordset

        On Error GoTo TrataErro

        funProcuravlCustoMedioSaldo = 0

        If supCreateRecordset("SELECT vlCustoMedio FROM Saldo" &
                              " WHERE cdAlmoxarifado = " & pcdAlmoxarifado &
                              " And cdMaterial = " & pcdMaterial,
                              0,
                              glbDatabase, glbDataBaseODBC,
                              TipoRecordset.dbCriteriaApenasRegistrosAtivos,
                              glbPlataforma, rstSaldo) Then
            If Not rstSaldo.EOF Then
                funProcuravlCustoMedioSaldo = rstSaldo("vlCustoMedio").Value
            End If
            rstSaldo.Close()
        End If
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

    ''' <summary>
    ''' Returns the latest vlCustoMedio from Movimento for a warehouse and material, optionally
    ''' restricted to movements up to a date and before a launch number.
    ''' </summary>
    Public Function funProcuravlCustoMedioSaldoData(pcdAlmoxarifado As Short, pcdMaterial As Integer, pdtMovimento As String, pnrLancamento As Integer) As Object
        Dim rstMovto As DAORecordset

        On Error GoTo TrataErro

        funProcuravlCustoMedioSaldoData = 0

        glbSQL = "SELECT TOP 1 vlCustoMedio AS Custo FROM Movimento "
        glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
        glbSQL = glbSQL & " And cdMaterial = " & pcdMaterial

        ' When pdtMovimento is not a date, no date or launch filter is added and the newest
        ' movement overall is used.
        If IsDate6(pdtMovimento) Then
            ' The date is written month-first between # delimiters, so 15/03 becomes #03/15/yyyy#
            ' whatever the local date order.
            glbSQL = glbSQL & " And dtMovimento <= #" & Format6(pdtMovimento, "mm/dd/yyyy", 0, 0) & "#"

            If Not IsNull(pnrLancamento) Then
                If pnrLancamento <> 0 Then
                    ' The launch filter applies across all dates up to the limit: with date 03/15
                    ' and launch 500, rows dated up to 03/15 with nrLancamento below 500 qualify.
                    glbSQL = glbSQL & " And nrLancamento < " & pnrLancamento
                End If
            End If
        End If
        ' Sorting by date then launch number, both descending, makes TOP 1 the last qualifying
        ' movement, with the highest launch number breaking ties on the same day.
        glbSQL = glbSQL & " ORDER BY dtMovimento DESC, nrLancamento DESC "

        '/*** Abre Recordset ***/
        If supCreateRecordset(glbSQL, 0, glbDatabase,
                                 glbDataBaseODBC, TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstMovto) Then

            If Not rstMovto.EOF Then
                funProcuravlCustoMedioSaldoData = rstMovto("custo").Value
            End If

            '/*** Fecha Recordset ***/
            rstMovto.Close()

        End If

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function

    ''' <summary>
    ''' Returns vlCustoMedio of a movement on exactly pdtMovimento, narrowed to one launch only when
    ''' pnrLancamento is positive.
    ''' </summary>
    Public Function funProcuravlCustoMedioMovimento(pcdAlmoxarifado As Short, pcdMaterial As Integer, pdtMovimento As String, Optional pnrLancamento As Int64 = 0) As Decimal
        Dim strSQL As String
        Dim rstMovto As DAORecordset

        On Error GoTo TrataErro

        strSQL = "SELECT TOP 1 vlCustoMedio FROM Movimento "
        strSQL = strSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
        strSQL = strSQL & " AND cdMaterial = " & pcdMaterial
        ' fugAjustaCampoSQL formats the date argument for the statement, unlike
        ' funProcuravlCustoMedioSaldoData, which builds its literal by hand.
        strSQL = strSQL & " AND dtMovimento = " & fugAjustaCampoSQL(pdtMovimento, enuContainerDataType.tpData, True)

        If pnrLancamento > 0 Then
            strSQL = strSQL & " AND nrLancamento = " & pnrLancamento
        End If

        If Not supCreateRecordset(strSQL, 512,
                                 glbDatabase, glbDataBaseODBC,
                                 TipoRecordset.dbCriteriaApenasRegistrosAtivos,
                                 glbPlataforma, rstMovto) Then
            ' If the recordset does not open, the Decimal result keeps its default of 0.
            Exit Function
        End If

        If Not rstMovto.EOF Then
            funProcuravlCustoMedioMovimento = rstMovto("vlCustoMedio").Value
        Else
            rstMovto.Close()
            funProcuravlCustoMedioMovimento = 0
        End If

        Exit Function

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        ' The result is reset to 0 after the message, so a value assigned before the error is not
        ' returned.
        funProcuravlCustoMedioMovimento = 0

    End Function

    ''' <summary>
    ''' Returns the material's last purchase value from Produto, falling back to its average cost
    ''' when that value is not above zero.
    ''' </summary>
    Public Function funProcuravlUltimaCompraMaterial(pcdMaterial As Integer) As Decimal
        Dim rstMaterial As DAORecordset

        On Error GoTo TrataErro

        funProcuravlUltimaCompraMaterial = 0

        If supCreateRecordset("SELECT vlUltimaCompra, vlCustoMedio" &
                              " FROM Produto WHERE cdMaterial = " & pcdMaterial,
                              0,
                              glbDatabase, glbDataBaseODBC,
                              TipoRecordset.dbCriteriaApenasRegistrosAtivos,
                              glbPlataforma, rstMaterial) Then
            If Not rstMaterial.EOF Then
                If rstMaterial("vlUltimaCompra").Value > 0 Then
                    funProcuravlUltimaCompraMaterial = rstMaterial("vlUltimaCompra").Value
                Else
                    ' Example: vlUltimaCompra 0 and vlCustoMedio 4.20 return 4.20; vlUltimaCompra
                    ' 5.10 returns 5.10.
                    funProcuravlUltimaCompraMaterial = rstMaterial("vlCustoMedio").Value
                End If
            End If
            rstMaterial.Close()
        End If

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function

    Public Function funProxChaveMovto() As Integer
        Dim rstContador As DAORecordset

        ' Finalidade.: Retorna a próxima chave primária da tabela Movimento
        ' Parâmetros.: Não recebe parâmetros
        ' Retorno....: 0 - Não foi obtido o próximo número
        '              >0 - Próxima chave da tabela Movimento
        On Error GoTo TrataErro

        funProxChaveMovto = 0

        ' From here on, this handler replaces TrataErro: an error re-runs the failing statement
        ' through Resume instead of showing a message.
        On Error GoTo RepeteComando
        '/*** Define Comando SQL ***/

        glbSQL = "SELECT * FROM ContadorRegistro"

        '/*** Abre Recordset Temporário ***/
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbCriteriaApenasRegistrosAtivos, glbPlataforma, rstContador) Then
            Exit Function
        End If

        ' No counter row exists yet, so one is created holding 1.
        If rstContador.EOF Then
            rstContador.Close()
            '/*** Registro de contador não existe ***/
            '/*** Inclui Registro Contador ***/
            glbSQL = "INSERT INTO ContadorRegistro (NrContador) VALUES (1)"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase,
                                     glbDataBaseODBC, TipoRecordset.dbCriteriaSemCriterio, glbPlataforma) Then
                Exit Function
            End If
            ' Returning 1 matches the stored counter, so the next call reads 1 and returns 2.
            funProxChaveMovto = 1
            Exit Function
        Else
            '/*** Registro de contador já existe ***/
            funProxChaveMovto = rstContador("NrContador").Value + 1
            '/*** Fecha Recordset ***/
            rstContador.Close()
            '/*** Atualiza Contador ***/
            glbSQL = "UPDATE ContadorRegistro SET nrContador = nrContador + 1"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase,
                                     glbDataBaseODBC, TipoRecordset.dbCriteriaSemCriterio, glbPlataforma) Then Exit Function
        End If
        Exit Function

RepeteComando:
        ' Resume runs again the statement that raised the error.
        Resume

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
    End Function


End Module

' Reads and allocates numbers and codes through supCreateRecordset: next order and receipt
' numbers, the next free code in UnidadeMedida, and single-value lookups in LocalFisico,
' Requisicao and fornecedor. Every query except the fornecedor one is built in the shared glbSQL,
' so each call overwrites what it held, and calls made without an rs argument are read back
' through glbSnapShot. Numbering follows glbinPedidoGeral and glbinReciboGeral: nonzero means one
' sequence per cdAlmoxarifado across years, zero means a sequence per year taken from pdtMovimento
' formatted as yyyy. Errors are shown with supSMsgBox and the function returns its default or
' partial value instead of raising.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports TorravoTextoLegal
Imports System.Globalization

Partial Public Module modPROCURA


    '----------------------------------------------------------------------------
    'Procura o próximo número de pedido de almoxarifado.
    '
    'Retorno:
    '   Número liberado para ser utilizado no novo pedido de almoxarifado
    '----------------------------------------------------------------------------
    Public Function funProximoPedido(ByVal pcdAlmoxarifado As Short, ByVal pdtMovimento As String) As Double
        Dim rs As DAORecordset
        Dim dProximo As Double

        ' Stays 0 when the number query fails or an exception is raised before a result is read,
        ' so callers see 0 as failure.
        dProximo = 0

        Try
            ' Except when glbPlataforma is 1, a table-lock query on ctrlMultiusuario runs first;
            ' the loop retries it with no pause or limit until supCreateRecordset returns True.
            If glbPlataforma <> 1 Then

                glbSQL = "SELECT * FROM ctrlMultiusuario TABLOCKX"
                Do While Not supCreateRecordset(glbSQL, 126, glbDatabase, glbDataBaseODBC, TipoRecordset.SQLRowset, glbPlataforma)
                Loop

                ' The lock query was given no rs, so its result is the one closed here through
                ' glbSnapShot.
                glbSnapShot.Close()

            End If

            'Pedido de almoxarifado único então tem que pegar o maior de todos os almoxarifados
            If glbinPedidoGeral <> 0 Then
                ' With the shared numbering flag, the whole NrPedido is read as a number and no
                ' year filter applies.
                glbSQL = "SELECT MAX(val(NrPedido)) AS PROXIMO FROM Pedido"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
            Else
                ' Otherwise NrPedido ends in a five-character year suffix: for '45/2023', LEFT(…,
                ' LEN-5) gives '45' and RIGHT(…, 4) gives '2023', which must equal the year of
                ' pdtMovimento.
                glbSQL = "SELECT MAX(VAL(LEFT(NrPedido, LEN(NrPedido) - 5))) AS PROXIMO FROM Pedido"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                glbSQL = glbSQL & " And val(RIGHT(NrPedido,4)) = " & Format6(pdtMovimento, "yyyy", 0, 0)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQLRowset, glbPlataforma, rs) Then
                Return dProximo
            End If

            ' A NULL maximum means no matching order yet, so numbering starts at 1; a maximum of
            ' 45 gives 46.
            If Not IsNull(rs("Proximo")) Then
                dProximo = Val(rs("Proximo").Value) + 1
            Else
                dProximo = 1
            End If

            rs.Close()

        Catch ex As Exception
            ' The error is only shown; the function still returns dProximo, which may be 0.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

        Return (dProximo)

    End Function

    ''' <summary>
    ''' Yields the same next number as funProximoPedido, but reads every matching nrPedido and takes
    ''' the maximum in code, with no lock query; a failed query or trapped error returns 0.
    ''' </summary>
    Public Function funProximoPedido2(ByVal pcdAlmoxarifado As Short, ByVal pdtMovimento As String) As Integer
        On Error GoTo TrataErro

        Dim rs As DAORecordset


        'Pedido de almoxarifado único então tem que pegar o maior de todos os almoxarifados
        If glbinPedidoGeral <> 0 Then
            glbSQL = "SELECT nrPedido, dtPedido FROM Pedido "
            glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
        Else
            ' The year match uses the text after the first '/': for '12/2024', CHARINDEX gives 3
            ' and SUBSTRING from position 4 gives '2024'.
            glbSQL = "SELECT nrPedido, SUBSTRING(nrPedido, CHARINDEX('/',nrPedido)+1, LEN(nrPedido)) AS AnoPedido"
            glbSQL = glbSQL & " FROM Pedido"
            glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
            glbSQL = glbSQL & " AND SUBSTRING(nrPedido, CHARINDEX('/',nrPedido)+1, LEN(nrPedido)) = " & Format6(pdtMovimento, "yyyy", 0, 0)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQLRowset, glbPlataforma, rs) Then
            Exit Function
        End If

        ' No matching rows means the first number, 1.
        If rs.EOF Then
            rs.Close()
            Return (1)
        End If

        ' Slot 0 is never filled; values start at index 1, which is why the maximum loop below
        ' starts at 1.
        Dim strNrPedido(0) As String
        Dim i As Integer, iAux As Integer

        While Not rs.EOF
            ReDim Preserve strNrPedido(UBound6(strNrPedido, 1) + 1)

            ' In per-year mode a value of five characters or fewer still adds a slot but leaves it
            ' unset; longer values lose their last five characters, so '12/2024' becomes '12'.
            If glbinPedidoGeral <> 0 Then
                strNrPedido(UBound6(strNrPedido, 1)) = rs("nrPedido").Value
            ElseIf Len6(rs("nrPedido").Value) > 5 Then
                'Representa almoxarifado único, mas sem pedido único
                'Retira a parte do ano
                strNrPedido(UBound6(strNrPedido, 1)) = Left(rs("nrPedido").Value, Len6(rs("nrPedido").Value) - 5)
            End If


            rs.MoveNext()
        End While
        rs.Close()

        If UBound6(strNrPedido, 1) = 0 Then
            funProximoPedido2 = 1
            Exit Function
        Else
            iAux = 0
            ' Each entry is turned into a number with Val and the largest is kept; iAux starts at
            ' 0, so the result is at least 1.
            For i = 1 To UBound6(strNrPedido, 1)
                If Val(strNrPedido(i)) > iAux Then
                    iAux = Val(strNrPedido(i))
                End If
            Next
        End If

        funProximoPedido2 = iAux + 1

        Exit Function

' A trapped error is shown and the function returns whatever was assigned so far, normally 0.
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        Exit Function
        Resume

    End Function

    '----------------------------------------------------------------------------
    'Procura o próximo número de recibo de almoxarifado.
    '
    'Retorno:
    '   Número liberado para ser utilizado no novo recibo de almoxarifado
    '----------------------------------------------------------------------------
    Public Function funProximoRecibo(ByVal pcdAlmoxarifado As Short, ByVal pdtMovimento As String) As Double
        Dim rs As DAORecordset
        Dim dProximo As Double
        ' rsLock is never read; opening it with UPDLOCK, ROWLOCK takes update locks on the
        ' matching ProximoRecibo row before the maximum is read and rewritten.
        Dim rsLock As DAORecordset

        Try
            glbSQL = "select * from ProximoRecibo WITH(UPDLOCK, ROWLOCK)"
            glbSQL = glbSQL & " where cdAlmoxarifado = " & pcdAlmoxarifado
            ' With the shared receipt flag the counter row is the one with dtAno = 0; otherwise
            ' dtAno is the four-digit year of pdtMovimento, such as 2024.
            If glbinReciboGeral <> 0 Then
                glbSQL = glbSQL & "   and dtAno = 0"
            Else
                glbSQL = glbSQL & "   and dtAno = " & Format6(pdtMovimento, "yyyy", 0, 0)
            End If

            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.SQLRowset, glbPlataforma, rsLock) Then
                ' Each early exit returns the Double default 0, as does an exception, since the
                ' Catch block assigns no value.
                Exit Function
            End If

            glbSQL = "select max(nrRecibo) as Proxima from ProximoRecibo"
            glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
            If glbinReciboGeral <> 0 Then
                glbSQL = glbSQL & " and dtAno = 0"
            Else
                glbSQL = glbSQL & " and dtAno = " & Format6(pdtMovimento, "yyyy", 0, 0)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQLRowset, glbPlataforma, rs) Then
                Exit Function
            End If

            ' NULL means no counter row yet, so the first receipt is 1; a stored nrRecibo of 41
            ' gives 42.
            If Not IsNull(rs("Proxima")) Then
                dProximo = rs("Proxima").Value + 1
            Else
                dProximo = 1
            End If

            rs.Close()

            'Verifica tabela ProximoRecibo
            glbSQL = "select * from ProximoRecibo "
            glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
            If glbinReciboGeral <> 0 Then
                glbSQL = glbSQL & "   and dtAno = 0"
            Else
                glbSQL = glbSQL & "   and dtAno = " & Format6(pdtMovimento, "yyyy", 0, 0)
            End If

            ' Called without an rs argument, so the existence check below reads the result through
            ' glbSnapShot.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQLRowset, glbPlataforma) Then
                Exit Function
            End If

            ' The new number is stored back: a missing row is inserted with dProximo and an
            ' existing row has nrRecibo overwritten, so the next call finds dProximo as the
            ' maximum.
            If glbSnapShot.EOF Then
                'Não existe almoxarifado então insere
                glbSQL = "insert into ProximoRecibo ("
                glbSQL = glbSQL & "cdAlmoxarifado, nrRecibo, dtAno) "
                glbSQL = glbSQL & "values ("
                glbSQL = glbSQL & pcdAlmoxarifado & ", "
                glbSQL = glbSQL & dProximo & ", "
                If glbinReciboGeral <> 0 Then
                    glbSQL = glbSQL & "0"
                Else
                    glbSQL = glbSQL & Format6(pdtMovimento, "yyyy", 0, 0)
                End If
                glbSQL = glbSQL & ")"
            Else
                'Atualiza valor na tabela ProximoRecibo
                glbSQL = "update ProximoRecibo SET "
                glbSQL = glbSQL & "nrRecibo = " & dProximo

                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                If glbinReciboGeral <> 0 Then
                    glbSQL = glbSQL & "   and dtAno = 0"
                Else
                    glbSQL = glbSQL & "   and dtAno = " & Format6(pdtMovimento, "yyyy", 0, 0)
                End If
            End If

            ' The write runs as an updatable rowset; if it fails the computed number is discarded
            ' and 0 is returned.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQLRowsetUpdatable, glbPlataforma) Then
                funProximoRecibo = 0
                Exit Function
            End If

            glbSnapShot.Close()

            Return (dProximo)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Function

    ''' <summary>
    ''' Derives the next receipt number from the Recibo rows themselves instead of the ProximoRecibo
    ''' counter, without locking or writing anything; returns 0 on query failure or a trapped error
    ''' and 1 when nothing matches.
    ''' </summary>
    Public Function funProximoRecibo2(ByVal pcdAlmoxarifado As Short, ByVal pdtMovimento As String) As Integer
        Dim rs As DAORecordset

        Dim iProximo As Integer = 0

        Try
            If glbinReciboGeral <> 0 Then
                glbSQL = "SELECT NrRecibo FROM Recibo"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
            Else
                glbSQL = "SELECT NrRecibo FROM Recibo"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                ' Per-year mode filters on the calendar year of dtRecibo, not on a suffix inside
                ' the number.
                glbSQL = glbSQL & " AND YEAR(dtRecibo) = " & Format6(pdtMovimento, "yyyy", 0, 0)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQLRowset, glbPlataforma, rs) Then
                Exit Try
            End If

            If rs.EOF Then
                rs.Close()
                iProximo = 1
                Exit Try
            End If

            Dim strNrRecibo(0) As String
            Dim i As Integer, iAux As Integer

            While Not rs.EOF
                ReDim Preserve strNrRecibo(UBound6(strNrRecibo, 1) + 1)

                ' Whether the number is kept whole or loses its last five characters follows
                ' glbinPedidoGeral, not glbinReciboGeral used to build the query.
                If glbinPedidoGeral <> 0 Then
                    strNrRecibo(UBound6(strNrRecibo, 1)) = rs("nrRecibo").Value
                ElseIf Len6(rs("nrRecibo").Value) > 5 Then
                    'Representa almoxarifado único, mas sem pedido único
                    'Retira a parte do ano
                    strNrRecibo(UBound6(strNrRecibo, 1)) = Left(rs("nrRecibo").Value, Len6(rs("nrRecibo").Value) - 5)
                End If

                rs.MoveNext()
            End While
            rs.Close()

            If UBound6(strNrRecibo, 1) = 0 Then
                iProximo = 1
                Exit Try
            Else
                iAux = 0
                ' Same maximum scan as funProximoPedido2: index 0 is unused and the largest Val
                ' result wins, plus 1.
                For i = 1 To UBound6(strNrRecibo, 1)
                    If Val(strNrRecibo(i)) > iAux Then
                        iAux = Val(strNrRecibo(i))
                    End If
                Next
            End If

            iProximo = iAux + 1

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

        Return (iProximo)

    End Function

    '----------------------------------------------------------------------------
    'Procura o próximo código de unidade de medida.
    '
    'Retorno:
    '   Número liberado para ser utilizado para inclusão de um novo item
    'O código de unidade de medida tem uma máscara de 9 dígitos ou um pouco menos
    '----------------------------------------------------------------------------
    Public Function funProximoUnidadeMedida(ByVal parMascara As String) As String
        On Error GoTo TrataErro

        Dim rs As DAORecordset, rsAssist As DAORecordset
        Dim iCodigo As Integer
        Dim i As Integer, iMax As Integer

        iCodigo = 0
        i = 0
        iMax = 0
        ' Empty text is the result when no code is free, a query fails or an error is trapped.
        funProximoUnidadeMedida = ""

        'Cria variável com o maior código liberado para uma unidade de medida
        For i = 1 To Len6(parMascara)
            ' Appending '9' to the Integer and converting back turns 0 into 9, then 99, 999; a
            ' three-character mask gives 999. Ten or more characters overflow Integer and end in
            ' the error handler with an empty result.
            iMax = iMax & "9"
        Next i

        glbSQL = "SELECT MAX(cdUnidadeMedida) AS PROXIMO FROM UnidadeMedida "

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQLRowset, glbPlataforma, rs) Then
            Exit Function
        End If

        ' An empty table starts codes at 1.
        If IsNull(rs("Proximo")) Then
            funProximoUnidadeMedida = "1"
            rs.Close()
            Exit Function
        End If

        'Verifica se máximo retornado é menor que o máximo permitido
        If rs("Proximo").Value < Val(iMax) Then
            ' Below the limit the next code is the maximum plus 1, so 998 with a limit of 999
            ' gives '999'.
            funProximoUnidadeMedida = Val(rs("Proximo").Value) + 1
            rs.Close()
            Exit Function
        End If

        'Se máximo permitido já foi alocado
        If rs("Proximo").Value >= iMax Then
            'Como não existe o máximo (apesar da pequena chance de ter sido utilizado)
            'então o processo consulta tds as unid. de medida para ver se tem algum
            'espaço vago no meio de todas

            glbSQL = "SELECT cdUnidadeMedida FROM UnidadeMedida ORDER BY cdUnidadeMedida  "

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQLRowset, glbPlataforma, rsAssist) Then
                Exit Function
            End If
            ' Walks the codes in ascending order and stops at the first pair that is not
            ' consecutive, so 1, 2, 4 gives '3'. Only gaps between existing codes are found; codes
            ' below the smallest one are never offered.
            Do While Not rsAssist.EOF
                iCodigo = rsAssist("cdUnidadeMedida").Value
                rsAssist.MoveNext()
                If Not rsAssist.EOF Then 'Para ter certeza que era fim de tabela
                    If Val(iCodigo + 1) <> rsAssist("cdUnidadeMedida").Value Then
                        'Se é 99999 ou mais, verifica se conseguiu achar código 'do meio de tudo'
                        If Val(iCodigo) < Val(iMax) Then
                            funProximoUnidadeMedida = Val(iCodigo + 1)
                            rs.Close()
                            rsAssist.Close()
                            Exit Function
                        Else
                            funProximoUnidadeMedida = ""
                            rs.Close()
                            rsAssist.Close()
                            Exit Function
                        End If
                    End If
                End If
            Loop
        End If

        ' Reached when the scan finds no gap; the result stays empty.
        rs.Close()

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        Exit Function
        Resume

    End Function



    ''' <summary>
    ''' Returns inNatureza of the LocalFisico row whose cdLocalFisicoReduzido equals the given text
    ''' read as a whole number, or empty when the text is not an integer, no row matches, the query
    ''' fails or an error is trapped.
    ''' </summary>
    Public Function funRetornaNaturezaLocalFisico(ByVal pcdLocalFisico As String) As String
        Dim rs As DAORecordset
        Dim lcdLocalFisico As Long
        Try
            funRetornaNaturezaLocalFisico = ""
            ' Only a parsed Long is put into the SQL; NumberStyles.Integer allows surrounding
            ' spaces and a sign, so ' 42 ' becomes 42 and 'A1' returns empty.
            If Not Long.TryParse(pcdLocalFisico, NumberStyles.Integer, CultureInfo.InvariantCulture, lcdLocalFisico) Then
                Exit Function
            End If
            glbSQL = "SELECT inNatureza FROM LocalFisico WHERE cdLocalFisicoReduzido = " & lcdLocalFisico.ToString(CultureInfo.InvariantCulture)
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQLRowset, glbPlataforma, rs) Then
                funRetornaNaturezaLocalFisico = ""
                Exit Function
            End If
            If Not rs.EOF Then
                funRetornaNaturezaLocalFisico = rs("inNatureza").Value
                Exit Function
            Else
                rs.Close()
                funRetornaNaturezaLocalFisico = ""
                Exit Function
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
            funRetornaNaturezaLocalFisico = ""
        End Try
    End Function

    ''' <summary>
    ''' Fills parcdRequisitante with the cdLocalReduzido of the requisition matching the number and
    ''' cdAlmoxarifado, converted by funProcuracdLocalizacao for glbdtAnoCorrente and formatted with
    ''' glbMascLocal; it stays empty when no row is found or anything fails.
    ''' </summary>
    Public Sub subProcuraDadosRequisicao(ByVal parcdAlmoxarifado As Short, ByVal parnrRequisicao As String, ByRef parcdRequisitante As String)
        Dim rs As DAORecordset

        Try
            parcdRequisitante = ""

            glbSQL = "SELECT cdLocalReduzido, cdProjeto, dtMovimento FROM Requisicao WHERE "
            ' The number becomes a double-quoted literal with each embedded double quote doubled,
            ' so A"1 is sent as "A""1".
            glbSQL = glbSQL & "nrRequisicao = """ & Replace(parnrRequisicao, """", """""") & """"
            glbSQL = glbSQL & " AND cdAlmoxarifado = " & parcdAlmoxarifado

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQLRowset, glbPlataforma, rs) Then
                Exit Sub
            End If

            If Not rs.EOF Then
                parcdRequisitante = supEditaMascara(funProcuracdLocalizacao(rs("cdLocalReduzido").Value, glbdtAnoCorrente), glbMascLocal)
            End If

            rs.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    Public Function funProcuracdFornecedor(ByVal parCpfCnpj As String, ByVal parPessoaFisica As Boolean) As Integer
        '--------------------------------
        'Função retorna o código do fornecedor da pessoa
        'Se não existir, retorna zero
        '----------------------------------
        Dim rs As DAORecordset
        Dim pinPessoaFisicaJuridica As String
        Dim sSQL As String

        funProcuracdFornecedor = 0

        Try
            sSQL = "          SELECT cdFornecedor "
            sSQL = sSQL & " FROM fornecedor "
            ' Doubling single quotes keeps the value one literal, so O'B is sent as 'O''B'.
            sSQL = sSQL & " WHERE nrCGCCPF = '" & Replace(parCpfCnpj, "'", "''") & "'"
            ' The stored type is 1 when parPessoaFisica is True and 2 otherwise, so the same
            ' document number under the other type is not matched.
            pinPessoaFisicaJuridica = If(parPessoaFisica, "1", "2")
            sSQL = sSQL & "    AND inPessoaFisicaJuridica = " & pinPessoaFisicaJuridica

            If Not supCreateRecordset(sSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SQLRowset, glbPlataforma, rs) Then
                Exit Function
            End If

            ' Only the first matching row is used; a failed query or trapped error also leaves 0.
            If Not rs.EOF Then
                funProcuracdFornecedor = rs("cdFornecedor").Value
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try
    End Function


End Module

' Looks up single values in the stock database for the rest of the program: material control and
' balance checks, requisition application and project, location and address codes, and a list of
' unused item codes. Most lookups build a SQL string, open a dynaset through supCreateRecordset,
' read only the first row and close it. A missing row leaves the default set at the start of the
' function. In functions with an On Error handler, any runtime error shows a translated message
' through supSMsgBox and returns that same default. Numeric text passes through
' funValorNumericoSQL or funListaNumericaSQL before reaching the SQL, text keys have their quote
' characters doubled, and many lookups overwrite the shared glbSQL with their own query.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.Formatador

Partial Public Module modPROCURA

#Region "Variaveis"
    ''' <summary>
    ''' Holds the free item codes found by funMontaMtzCodDisponiveis. Each call erases it and
    ''' redimensions it to parNumChaves slots, so earlier contents are lost.
    ''' </summary>
    Private locMtzNrLivres() As Short
#End Region

    ''' <summary>
    ''' Turns numeric text into a culture-independent SQL literal by parsing it as a Decimal and
    ''' printing it back, so only a number can reach the query. Float allows surrounding blanks, a
    ''' leading sign, a decimal point and an exponent, but no group separators. " -7.50 " gives
    ''' "-7.50", while "12,5" or "" throws FormatException, which callers with On Error send to
    ''' their TrataErro handler.
    ''' </summary>
    Private Function funValorNumericoSQL(ByVal parValor As String) As String
        Return Decimal.Parse(parValor, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Checks a comma-separated list item by item with funValorNumericoSQL and joins it again with
    ''' bare commas, so "3, 8" becomes "3,8". An empty or non-numeric item, such as one left by a
    ''' trailing comma, makes the whole call throw.
    ''' </summary>
    Private Function funListaNumericaSQL(ByVal parLista As String) As String
        Dim lclItens() As String = parLista.Split(","c)
        For lclIndice As Integer = 0 To lclItens.Length - 1
            lclItens(lclIndice) = funValorNumericoSQL(lclItens(lclIndice))
        Next
        Return String.Join(",", lclItens)
    End Function

    ''' <summary>
    ''' Verifica se o almoxarifado está com um inventário em andamento
    ''' </summary>
    Public Function funAlmoxEmInventario(ByVal pcdAlmoxarifado As Short) As Boolean
        ' The almoxarifado code is a Short, so formatting it straight into the SQL yields only
        ' digits. An Inventario row with a null dtFim counts as an open inventory.
        Dim lclSql As String = String.Format("SELECT dtFim FROM Inventario WHERE cdAlmoxarifado = {0} AND dtFim is Null", pcdAlmoxarifado)
        ' The message is shown here before returning True, so callers only need to stop the
        ' movement.
        If clsSQL.ConsultaTemRegistros(lclSql, Nothing) Then
            clsMsg.Exclamacao("Este almoxarifado está sendo Inventariado, não sendo possível efetuar movimentações.")
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds a display text for a location from the first matching Localizacao row: inNatureza,
    ''' then cdLocalizacao formatted with glbMascLocal, a space and dsLocalizacao. Returns "" when
    ''' nothing matches, when the recordset can't be created, or when an error occurs.
    ''' </summary>
    Function funProcuraLocalizacaoReqPendente(ByVal parCodigo As String, ByVal pDtAnoIni As Short, ByVal pDtAnoFim As Short) As String
        On Error GoTo TrataErro

        Dim lclSql As String
        Dim locRst As VBLibrary.DAORecordset

        lclSql = "SELECT cdLocalizacao, dsLocalizacao, inNatureza FROM Localizacao"
        funProcuraLocalizacaoReqPendente = ""

        ' Val followed by CStr reduces parCodigo to a number, so "12abc" searches for 12 and
        ' non-numeric text searches for 0.
        lclSql = lclSql & " WHERE cdLocalReduzido = " & CStr(Val(parCodigo))
        ' With per-year control switched on, a location from any year in the inclusive range
        ' pDtAnoIni to pDtAnoFim matches.
        If glbInControlaOrgaoAno = True Then
            lclSql = lclSql & " AND dtAno BETWEEN " & pDtAnoIni & " AND " & pDtAnoFim
        End If

        '---create a dynaset-type recordset---
        If Not supCreateRecordset(lclSql, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        '---finds the records that match the search criteria---
        If Not locRst.EOF Then
            ' lclSql is reused from here on to build the result text.
            lclSql = locRst("inNatureza").Value
            lclSql = lclSql & supEditaMascara((locRst("cdLocalizacao").Value), glbMascLocal)
            lclSql &= " " & locRst("dsLocalizacao").Value

            funProcuraLocalizacaoReqPendente = lclSql
        End If

        locRst.Close()

        Exit Function

TrataErro:
        ' The user sees the translated error, and the function returns whatever value had been
        ' assigned so far, normally the empty default.
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        Exit Function
        Resume
    End Function


    ''' <summary>
    ''' Se o almoxarifado for do tipo Transferência não é possível realizar movimentações
    ''' </summary>
    Function funAlmoxarifadoTransferencia(ByVal parcdAlmoxarifado As Short, Optional ByVal parMostraMensagem As Boolean = True) As Boolean
        ' A true inTransferencia flag blocks movements. parMostraMensagem = False lets callers run
        ' the check without showing the message.
        If CBool(clsSQL.LerValor("SELECT inTransferencia FROM Almoxarifado WHERE cdAlmoxarifado = " & parcdAlmoxarifado, "", False, False)) Then
            If parMostraMensagem Then clsMsg.Exclamacao("Não é possível realizar movimentações para um Almoxarifado de Transferências.")
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Returns True, stored as -1 in the Short, when the material's type has inControleIndividual
    ''' equal to 0, and 0 otherwise, when the material is not found, or on error. retTpMaterial
    ''' receives the material's cdTpMaterial when the row exists.
    ''' </summary>
    Public Function funControleIndividual(ByVal parCodigo As String, ByRef retTpMaterial As Short) As Short
        On Error GoTo TrataErro

        Dim lclSql As String
        Dim locRst As VBLibrary.DAORecordset

        funControleIndividual = 0

        ' Val reads only the leading number, so a zero, empty or non-numeric code returns 0 before
        ' retTpMaterial is touched.
        If Val(parCodigo) = 0 Then Exit Function

        funControleIndividual = 0
        retTpMaterial = 0

        lclSql = "SELECT Material.CdMaterial, TipoMaterial.inControleIndividual, Material.cdTpMaterial" & _
                 " FROM Material, TipoMaterial" & _
                 " WHERE Material.CdTpMaterial = TipoMaterial.CdTpMaterial" & _
                 " AND Material.CdMaterial = " & funValorNumericoSQL(parCodigo)

        '---create a dynaset-type recordset---
        If Not supCreateRecordset(lclSql, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        '---finds the records that match the search criteria---
        If Not locRst.EOF Then
            If locRst("inControleIndividual").Value = 0 Then
                funControleIndividual = True
            End If
            retTpMaterial = locRst("CdTpMaterial").Value
        End If

        locRst.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function


    ''' <summary>
    ''' Fills locMtzNrLivres with item codes that are missing from ItemdeMaterial, counting upward
    ''' from the lowest existing code, or from 1 when the table is empty. Returns True (-1) after
    ''' the scan, and 0 if the recordset fails or an error occurs.
    ''' </summary>
    Public Function funMontaMtzCodDisponiveis(ByVal parNumChaves As Short) As Short
        On Error GoTo TrataErro

        Dim lclNrLivre As Integer
        Dim lclContador As Short
        Dim locRst As VBLibrary.DAORecordset = Nothing

        funMontaMtzCodDisponiveis = 0

        glbSQL = "SELECT CdItemMaterial FROM ItemdeMaterial ORDER BY CdItemMaterial"

        '---create a dynaset-type recordset---
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        ' Clears the previous list before sizing the array to parNumChaves slots, indices 0 to
        ' parNumChaves - 1.
        VBLibrary.VB6ArrayMethods.Erase6(locMtzNrLivres, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)
        ReDim locMtzNrLivres(parNumChaves - 1)

        lclContador = 0
        ' The walk starts at the lowest existing code, so codes below it are never reported as
        ' free.
        If Not locRst.EOF Then
            lclNrLivre = locRst("CdItemMaterial").Value
        Else
            lclNrLivre = 1
        End If

        ' Merges a candidate counter against the sorted codes. When the two are equal, the
        ' candidate is taken and the recordset advances. When they differ, the candidate is stored
        ' as free, and once the table is exhausted every further candidate is free. Example with
        ' codes 3, 4, 6 and parNumChaves = 3: 3 and 4 are skipped, 5 goes to index 0, 6 is
        ' skipped, 7 goes to index 1, and the loop stops when the counter reaches 2.
        Do While lclContador <> (parNumChaves - 1)
            If locRst.EOF Then
                locMtzNrLivres(lclContador) = lclNrLivre
                lclContador = lclContador + 1
            Else
                If locRst("CdItemMaterial").Value = lclNrLivre Then
                    locRst.MoveNext()
                Else
                    locMtzNrLivres(lclContador) = lclNrLivre
                    lclContador = lclContador + 1
                End If
            End If
            ' The candidate advances on every pass, whether it was found taken or was stored.
            lclNrLivre = lclNrLivre + 1
        Loop

        locRst.Close()

        funMontaMtzCodDisponiveis = True

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
    End Function


    ''' <summary>
    ''' Returns True (-1) when the highest movement type recorded for the listed items is not 1. For
    ''' example, types 1, 1, 3 give 3 and True, while only type 1 gives 0. No movements, a failed
    ''' recordset or an error also give 0.
    ''' </summary>
    Function funPossuiOutrosMovimentos(ByVal parItem As String) As Short
        On Error GoTo TrataErro

        Dim lclSql As String
        Dim locRst As VBLibrary.DAORecordset

        funPossuiOutrosMovimentos = 0

        ' Val reads only up to the first comma, so a list whose first item is 0 or non-numeric
        ' returns 0 without querying.
        If Val(parItem) = 0 Then Exit Function

        ' Sorting CdTpMovto in descending order and taking TOP 1 leaves only the highest type,
        ' which is all the test below needs.
        lclSql = "SELECT TOP 1 MovtoMaterial.CdTpMovto" & _
                 " FROM MovtoMaterial" & _
                 " WHERE ((MovtoMaterial.CdItemMaterial In (" & funListaNumericaSQL(parItem) & ")))" & _
                 " ORDER BY MovtoMaterial.CdTpMovto DESC"

        '---create a dynaset-type recordset---
        If Not supCreateRecordset(lclSql, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        '---finds the records that match the search criteria---
        If Not locRst.EOF Then
            If locRst("CdTpMovto").Value <> 1 Then
                funPossuiOutrosMovimentos = True
            End If
        End If

        locRst.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function


    ''' <summary>
    ''' Returns True (-1) when the material's QtSaldo is at least parQuantidade: a balance of 10
    ''' against a request of 10 passes, and 9.5 does not. An unknown material, a zero or non-numeric
    ''' code, or an error give 0.
    ''' </summary>
    Function funPossuiSaldo(ByVal parCodigo As String, ByVal parQuantidade As Decimal) As Short
        On Error GoTo TrataErro

        Dim lclSql As String
        Dim locRst As VBLibrary.DAORecordset

        funPossuiSaldo = 0

        If Val(parCodigo) = 0 Then Exit Function

        funPossuiSaldo = 0

        lclSql = "SELECT Material.CdMaterial, Material.QtSaldo" & _
                 " FROM Material" & _
                 " WHERE Material.CdMaterial= " & funValorNumericoSQL(parCodigo)

        '---create a dynaset-type recordset---
        If Not supCreateRecordset(lclSql, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        '---finds the records that match the search criteria---
        If Not locRst.EOF Then
            If locRst("QtSaldo").Value >= parQuantidade Then
                funPossuiSaldo = True
            End If
        End If

        locRst.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function

    ''' <summary>
    ''' Applies the same balance test to QtSaldoRestante of one fuel tank, matched on both material
    ''' and tank code. A tank that does not belong to that material gives False.
    ''' </summary>
    Function funPossuiSaldoTanque(ByVal parCodigo As String, ByVal parTanque As String, ByVal parQuantidade As Decimal) As Boolean
        On Error GoTo TrataErro

        Dim lclSql As String
        Dim locRst As VBLibrary.DAORecordset

        funPossuiSaldoTanque = False

        If Val(parCodigo) = 0 Then Exit Function

        funPossuiSaldoTanque = False

        lclSql = "SELECT Material.CdMaterial, TanqueCombustivel.CdTqCombustivel, TanqueCombustivel.QtSaldoRestante" & _
                 " FROM Material, TanqueCombustivel" & _
                 " WHERE Material.CdMaterial = TanqueCombustivel.CdMaterial" & _
                 " AND Material.CdMaterial=" & funValorNumericoSQL(parCodigo) & _
                 " AND TanqueCombustivel.CdTqCombustivel=" & funValorNumericoSQL(parTanque)

        '---create a dynaset-type recordset---
        If Not supCreateRecordset(lclSql, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        '---finds the records that match the search criteria---
        If Not locRst.EOF Then
            If locRst("QtSaldoRestante").Value >= parQuantidade Then
                funPossuiSaldoTanque = True
            End If
        End If

        locRst.Close()

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
    End Function


    ''' <summary>
    ''' Turns the requisition's inAplicacao code into a label. "E", "I" and "B" have their own
    ''' labels, and any other value becomes "Obras". Returns "" when the requisition is not found in
    ''' that almoxarifado.
    ''' </summary>
    Function funProcuraAplicacao(ByVal parcdAlmoxarifado As Short, ByVal parnrRequisicao As String) As String
        On Error GoTo TrataErro

        Dim locRst As VBLibrary.DAORecordset

        funProcuraAplicacao = ""

        ' The number is enclosed in double quotes, and any double quotes inside it are doubled so
        ' they stay part of the literal.
        glbSQL = "SELECT inAplicacao FROM Requisicao WHERE nrRequisicao = " & Chr(34) & Replace(parnrRequisicao, Chr(34), Chr(34) & Chr(34)) & Chr(34)
        glbSQL = glbSQL & " AND cdAlmoxarifado = " & parcdAlmoxarifado

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        If Not locRst.EOF Then
            If locRst("inAplicacao").Value = "E" Then
                funProcuraAplicacao = "Estoque"
            ElseIf locRst("inAplicacao").Value = "I" Then
                funProcuraAplicacao = "Imediata"
            ElseIf locRst("inAplicacao").Value = "B" Then
                funProcuraAplicacao = "Patrimônio"
            Else
                funProcuraAplicacao = "Obras"
            End If
        End If

        locRst.Close()

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
    End Function

    ''' <summary>
    ''' The default is "0" rather than "", so callers get a numeric-looking code when the street
    ''' segment has no row. All five keys pass through funValorNumericoSQL, so a non-numeric key
    ''' raises an error that ends in the handler with "0".
    ''' </summary>
    Function funProcuracdBairro(ByVal pcdPais As String, ByVal pcdUF As String, ByVal pcdMunicipio As String, ByVal pcdLogradouro As String, ByVal pnrSegmento As String) As String
        On Error GoTo TrataErro

        Dim locRst As VBLibrary.DAORecordset

        funProcuracdBairro = "0"

        glbSQL = "SELECT cdBairro FROM PosicaoLogradouro WHERE cdPais = " & funValorNumericoSQL(pcdPais)
        glbSQL = glbSQL & " and cdUF = " & funValorNumericoSQL(pcdUF)
        glbSQL = glbSQL & " and cdMunicipio = " & funValorNumericoSQL(pcdMunicipio)
        glbSQL = glbSQL & " and cdLogradouro = " & funValorNumericoSQL(pcdLogradouro)
        glbSQL = glbSQL & " and nrSegmento = " & funValorNumericoSQL(pnrSegmento)

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        If Not locRst.EOF Then
            funProcuracdBairro = locRst("cdBairro").Value
        End If

        locRst.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function

    ''' <summary>
    ''' Works as an existence check: returns the category code as text when a Categoria row has it,
    ''' and "" otherwise.
    ''' </summary>
    Function funProcuracdCategoria(ByVal pcdCategoria As Short) As String
        On Error GoTo TrataErro

        Dim locRst As VBLibrary.DAORecordset

        funProcuracdCategoria = ""

        glbSQL = "SELECT cdCategoria FROM Categoria where"
        glbSQL = glbSQL & " cdCategoria = " & pcdCategoria

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        ' In a dynaset, RecordCount is nonzero as soon as at least one row exists, so this serves
        ' as a presence test, like the EOF checks elsewhere.
        If locRst.RecordCount > 0 Then
            funProcuracdCategoria = locRst("cdCategoria").Value
        End If

        locRst.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function

    ''' <summary>
    ''' The typed numeric parameters are appended directly to the SQL. Returns "" when the segment
    ''' has no row.
    ''' </summary>
    Function funProcuracdCEP(ByVal pcdPais As Short, ByVal pcdUF As Short, ByVal pcdMunicipio As Integer, ByVal pcdLogradouro As Integer, ByVal pnrSegmento As Double) As String
        On Error GoTo TrataErro

        Dim locRst As VBLibrary.DAORecordset

        funProcuracdCEP = ""

        glbSQL = "SELECT cdCEP FROM PosicaoLogradouro WHERE cdPais = " & pcdPais
        glbSQL = glbSQL & " and cdUF = " & pcdUF
        glbSQL = glbSQL & " and cdMunicipio = " & pcdMunicipio
        glbSQL = glbSQL & " and cdLogradouro = " & pcdLogradouro
        glbSQL = glbSQL & " and nrSegmento = " & pnrSegmento

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        If Not locRst.EOF Then
            funProcuracdCEP = locRst("cdCEP").Value
        End If

        locRst.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function

    ''' <summary>
    ''' Reads the reduced class code from PRODUTO, or returns 0 when the material has no row.
    ''' </summary>
    Function funProcuracdClasseReduzida(ByVal pcdMaterial As Integer) As Short
        On Error GoTo TrataErro

        Dim lclSql As String
        Dim locRst As VBLibrary.DAORecordset

        funProcuracdClasseReduzida = 0

        lclSql = "SELECT CDCLASSEREDUZIDO FROM PRODUTO" & _
                 " WHERE CDMATERIAL = " & pcdMaterial

        '---create a dynaset-type recordset---
        If Not supCreateRecordset(lclSql, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        '---finds the records that match the search criteria---
        If Not locRst.EOF Then
            funProcuracdClasseReduzida = locRst("cdClasseReduzido").Value
        End If

        locRst.Close()

        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function

    ''' <summary>
    ''' Reads cdLocalFisico from Produto, or returns 0 when the material has no row.
    ''' </summary>
    Function funProcuracdLocalFisicoReduzido(ByVal pcdMaterial As Integer) As Integer
        On Error GoTo TrataErro

        Dim locRst As VBLibrary.DAORecordset

        funProcuracdLocalFisicoReduzido = 0

        glbSQL = "SELECT cdLocalFisico FROM Produto WHERE cdMaterial = " & pcdMaterial

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        If Not locRst.EOF Then
            funProcuracdLocalFisicoReduzido = locRst("cdLocalFisico").Value
        End If

        locRst.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function

    ''' <summary>
    ''' Works the other way from funProcuracdLocalReduzido, mapping a reduced location code to
    ''' cdLocalizacao. Unlike funProcuraLocalizacaoReqPendente, the year filter here is an exact
    ''' match on pdtAno.
    ''' </summary>
    Function funProcuracdLocalizacao(ByVal pcdOrgaoReduzido As Integer, ByVal pdtAno As Short) As String
        On Error GoTo TrataErro

        Dim locRst As VBLibrary.DAORecordset

        funProcuracdLocalizacao = ""

        glbSQL = "SELECT cdLocalizacao FROM Localizacao "
        glbSQL = glbSQL & " WHERE cdLocalReduzido = " & pcdOrgaoReduzido

        If glbInControlaOrgaoAno = True Then
            glbSQL = glbSQL & " AND dtAno = " & pdtAno
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        If Not locRst.EOF Then
            funProcuracdLocalizacao = locRst("cdLocalizacao").Value
        End If

        locRst.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function

    ''' <summary>
    ''' Looks up the reduced code for a full location code, which is enclosed in double quotes. The
    ''' year filter applies only when glbInControlaOrgaoAno is set.
    ''' </summary>
    Function funProcuracdLocalReduzido(ByVal pcdLocalizacao As String, ByVal pdtAno As Short) As String
        On Error GoTo TrataErro

        Dim locRst As VBLibrary.DAORecordset

        funProcuracdLocalReduzido = ""

        glbSQL = "SELECT cdLocalReduzido FROM Localizacao"
        glbSQL = glbSQL & " WHERE cdLocalizacao = " & Chr(34) & Replace(pcdLocalizacao, Chr(34), Chr(34) & Chr(34)) & Chr(34)

        If glbInControlaOrgaoAno = True Then
            glbSQL = glbSQL & " AND dtAno = " & pdtAno
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        If Not locRst.EOF Then
            funProcuracdLocalReduzido = locRst("cdLocalReduzido").Value
        End If

        locRst.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function

    ''' <summary>
    ''' Returns the material's unit of measure from Produto, or "" when the material has no row.
    ''' </summary>
    Function funProcuracdUnidadeMedida(ByVal pcdMaterial As Integer) As String
        On Error GoTo TrataErro

        Dim locRst As VBLibrary.DAORecordset

        funProcuracdUnidadeMedida = ""

        glbSQL = "SELECT cdUnidadeMedida FROM Produto where"
        glbSQL = glbSQL & " cdMaterial = " & pcdMaterial

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        If locRst.RecordCount > 0 Then
            funProcuracdUnidadeMedida = locRst("cdUnidadeMedida").Value
        End If

        locRst.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function

    ''' <summary>
    ''' Works as an existence check on Produto: returns the code as text when a row exists, or ""
    ''' otherwise.
    ''' </summary>
    Function funProcuracdMaterial(ByVal pcdMaterial As Integer) As String
        On Error GoTo TrataErro

        Dim locRst As VBLibrary.DAORecordset

        funProcuracdMaterial = ""

        glbSQL = "SELECT cdMaterial FROM Produto where"
        glbSQL = glbSQL & " cdMaterial = " & pcdMaterial

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        If locRst.RecordCount > 0 Then
            funProcuracdMaterial = locRst("cdMaterial").Value
        End If

        locRst.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function

    ''' <summary>
    ''' Returns the requisition's cdProjeto, or 0 when the requisition is not found in that
    ''' almoxarifado.
    ''' </summary>
    Function funProcuracdProjetoRequisicao(ByVal pcdAlmoxarifado As Short, ByVal pnrRequisicao As String) As Short
        On Error GoTo TrataErro

        Dim locRst As VBLibrary.DAORecordset

        funProcuracdProjetoRequisicao = 0

        ' This query encloses the number in single quotes and doubles any apostrophes, while
        ' funProcuraAplicacao uses double quotes for the same column.
        glbSQL = "SELECT * FROM Requisicao WHERE nrRequisicao = '" & Replace(pnrRequisicao, "'", "''") & "'"
        glbSQL = glbSQL & " AND cdAlmoxarifado = " & pcdAlmoxarifado

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpTipoRst_Dynaset, glbPlataforma, locRst) Then
            Exit Function
        End If

        If Not locRst.EOF Then
            funProcuracdProjetoRequisicao = locRst("cdProjeto").Value
        End If

        locRst.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

    End Function


End Module

' Looks up data by code and returns it: descriptions, formatted classification labels, average or
' last-purchase costs, and requisition dates. Each lookup runs one query through
' supCreateRecordset against glbDatabase and reads only the current row. Most functions build
' their SQL in the shared glbSQL global, so a call overwrites whatever a caller had left there;
' funProcuraCustoMedio and funProcuraDsLocal use a local string instead. Each query function sets
' its default result first and returns it unchanged when the recordset cannot be created or has no
' row. Exceptions go to the user through supSMsgBox and are not rethrown; funProcuradsOperacao is
' the only function that runs no query.
Imports VBLibrary
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Module modPROCURA

    ''' <summary>
    ''' Returns dsClassificacao from Classificacao_Bens for the reduced class code parCodigo. When
    ''' no row matches or the recordset fails, the caller gets a single space rather than an empty
    ''' string, so an emptiness check must trim first.
    ''' </summary>
    Public Function funProcuraClasseRedBens(ByVal parCodigo As Integer) As String
        Dim tblDescricao As DAORecordSet

        Try
            funProcuraClasseRedBens = " "
            glbSQL = "SELECT dsClassificacao FROM Classificacao_Bens where cdClasseReduzido = " & parCodigo

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblDescricao) Then
                Exit Function
            End If
            If tblDescricao.EOF = False Then funProcuraClasseRedBens = tblDescricao("dsClassificacao").Value

            tblDescricao.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Same lookup as funProcuraClasseRedBens, but against Classificacao_Obras, and with the same
    ''' single-space default on a miss or failure.
    ''' </summary>
    Public Function funProcuraClasseRedObras(ByVal parCodigo As Integer) As String
        Dim tblDescricao As DAORecordSet

        Try
            funProcuraClasseRedObras = " "
            glbSQL = "SELECT dsClassificacao FROM Classificacao_Obras where cdClasseReduzido = " & parCodigo

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblDescricao) Then
                Exit Function
            End If
            If tblDescricao.EOF = False Then funProcuraClasseRedObras = tblDescricao("dsClassificacao").Value
            tblDescricao.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function


    ''' <summary>
    ''' Maps a reduced class code to its full cdClassificacao in the general Classificacao table;
    ''' unlike the two functions above, a miss returns an empty string.
    ''' </summary>
    Public Function funProcuraCdClassificacao(ByVal parCodigo As Integer) As String
        Dim tblCdClasse As DAORecordSet

        Try
            funProcuraCdClassificacao = ""
            glbSQL = "SELECT cdClassificacao FROM Classificacao"
            glbSQL = glbSQL & " WHERE cdClasseReduzido = " & parCodigo

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblCdClasse) Then
                Exit Function
            End If
            If tblCdClasse.EOF = False Then funProcuraCdClassificacao = tblCdClasse("cdClassificacao").Value

            tblCdClasse.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Builds a display label for a goods classification by concatenating inNatureza, the
    ''' cdClassificacao formatted with glbMascClasseBens, one space, and the description. The result
    ''' is empty when no row matches.
    ''' </summary>
    Public Function funProcuraClassificacaoBens(ByVal parCodigo As Integer) As String
        Dim tblNatureza As DAORecordSet

        Try
            funProcuraClassificacaoBens = ""
            glbSQL = "SELECT cdClassificacao, dsClassificacao, inNatureza FROM Classificacao_Bens"
            glbSQL = glbSQL & " WHERE cdClasseReduzido = " & parCodigo

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblNatureza) Then
                Exit Function
            End If
            If tblNatureza.EOF = False Then
                ' glbSQL is reused here as the buffer for the label, so after a hit the global
                ' holds the label text and no longer holds the query.
                glbSQL = tblNatureza("inNatureza").Value
                glbSQL = glbSQL & supEditaMascara(tblNatureza("cdClassificacao").Value, glbMascClasseBens)
                glbSQL = glbSQL & " " & tblNatureza("dsClassificacao").Value
                funProcuraClassificacaoBens = glbSQL
            End If
            tblNatureza.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Finds the full classification code of a material by joining Produto to Classificacao on the
    ''' reduced class code. If the join yields several rows, only the first one is read; a miss
    ''' leaves a single space.
    ''' </summary>
    Public Function funProcuraClassificacaoMaterial(ByVal parcdMaterial As Integer) As String
        Dim tblClassificacao As DAORecordSet

        Try
            funProcuraClassificacaoMaterial = " "
            glbSQL = "SELECT  cdClassificacao FROM Produto INNER JOIN "
            glbSQL = glbSQL & " Classificacao ON Produto.cdClasseReduzido = "
            glbSQL = glbSQL & " Classificacao.cdClasseReduzido "
            glbSQL = glbSQL & " WHERE cdMaterial= " & parcdMaterial

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblClassificacao) Then
                Exit Function
            End If
            If tblClassificacao.EOF = False Then funProcuraClassificacaoMaterial = tblClassificacao("cdClassificacao").Value
            tblClassificacao.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Obras counterpart of funProcuraClassificacaoBens: it builds the same three-part label from
    ''' Classificacao_Obras and formats the code with glbMascClasseObras.
    ''' </summary>
    Public Function funProcuraClassificacaoObras(ByVal parCodigo As Integer) As String
        Dim tblNatureza As DAORecordSet

        Try
            funProcuraClassificacaoObras = ""
            glbSQL = "SELECT cdClassificacao, dsClassificacao, inNatureza FROM Classificacao_Obras"
            glbSQL = glbSQL & " WHERE cdClasseReduzido = " & parCodigo

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblNatureza) Then
                Exit Function
            End If
            If tblNatureza.EOF = False Then
                glbSQL = tblNatureza("inNatureza").Value
                glbSQL = glbSQL & supEditaMascara(tblNatureza("cdClassificacao").Value, glbMascClasseObras)
                glbSQL = glbSQL & " " & tblNatureza("dsClassificacao").Value
                funProcuraClassificacaoObras = glbSQL
            End If
            tblNatureza.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function


    ''' <summary>
    ''' Returns the vlCustoMedio recorded on one Movimento row for the material and warehouse, dated
    ''' on or before pardtMovimento, converted to SQL form by supRetornaDataSQL. The result is 0 for
    ''' a zero code, when no movement exists, or on any failure.
    ''' </summary>
    Public Function funProcuraCustoMedio(ByVal parCodigo As Integer, ByVal parcdAlmoxarifado As Short, ByVal pardtMovimento As String) As Decimal
        Dim tblCusto As DAORecordSet
        Dim strSQL As String

        ' Set before the Try block so that the early exit for a zero code, the failed-recordset
        ' exit and the error path all return 0.
        funProcuraCustoMedio = 0

        Try
            If Val(parCodigo) = 0 Then Exit Function

            strSQL = "SELECT top 1 Movimento.vlCustoMedio"
            strSQL = strSQL & " FROM Movimento"
            strSQL = strSQL & " WHERE cdMaterial = " & parCodigo
            strSQL = strSQL & " AND cdAlmoxarifado = " & parcdAlmoxarifado
            strSQL = strSQL & " AND dtmovimento <= " & supRetornaDataSQL(pardtMovimento)

            ' TOP 1 picks the row with the highest nrLancamento among those up to the date, and
            ' the date only breaks ties. The cost is therefore that of the latest-posted entry,
            ' which need not be the latest-dated one.
            strSQL = strSQL & " ORDER BY nrLancamento DESC, dtmovimento DESC"

            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblCusto) Then
                Exit Function
            End If

            If tblCusto.EOF = False Then funProcuraCustoMedio = tblCusto("vlCustoMedio").Value

            tblCusto.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function


    ''' <summary>
    ''' Returns, as a string, the vlCustoItem of the newest dtMovimento row with operation 7 for
    ''' this material and supplier; funProcuradsOperacao labels operation 7 as a purchase note or a
    ''' donation entry. An empty string means no such row or a failed query.
    ''' </summary>
    Public Function funProcuraCustoUltimaCompra(ByVal parcdFornecedor As Integer, ByVal parcdMaterial As Integer) As String
        Dim tblUltimoCusto As DAORecordSet

        Try
            funProcuraCustoUltimaCompra = ""

            glbSQL = "SELECT TOP 1 dtMovimento, vlCustoItem FROM Movimento WHERE cdMaterial = " & parcdMaterial
            glbSQL = glbSQL & " AND cdOperacao = 7 AND cdFornecedor = " & parcdFornecedor
            glbSQL = glbSQL & " ORDER BY dtMovimento DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblUltimoCusto) Then
                Exit Function
            End If
            If tblUltimoCusto.EOF = False Then funProcuraCustoUltimaCompra = tblUltimoCusto("vlCustoItem").Value
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Returns the dtMovimento of a requisition, identified by its number and warehouse, through an
    ''' Integer result; 0 means not found or a failed query.
    ''' </summary>
    Public Function funProcuraDataRequisicao(ByVal pcdAlmoxarifado As Short, ByVal pnrRequisicao As String) As Integer
        Dim tblData As DAORecordSet
        funProcuraDataRequisicao = 0

        Try
            glbSQL = "SELECT dtMovimento FROM Requisicao"
            ' Single quotes inside the number are doubled so the value stays inside the SQL string
            ' literal; for example, A'1 becomes 'A''1'.
            glbSQL = glbSQL & " WHERE nrRequisicao = '" & Replace(pnrRequisicao, "'", "''") & "'"
            glbSQL = glbSQL & " AND cdAlmoxarifado = " & pcdAlmoxarifado

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblData) Then
                Exit Function
            End If
            If tblData.EOF = False Then
                funProcuraDataRequisicao = tblData("dtMovimento").Value
            End If
            tblData.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Returns dsCategoria for the category code, or an empty string; this function tests
    ''' RecordCount instead of EOF to decide whether a row exists.
    ''' </summary>
    Public Function funProcuraDsCategoria(ByVal pcdCategoria As Integer) As String
        Dim TblCategoria As DAORecordSet

        Try
            funProcuraDsCategoria = ""
            glbSQL = "Select dsCategoria FROM Categoria WHERE"
            glbSQL = glbSQL & " cdCategoria = " & pcdCategoria

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, TblCategoria) Then
                Exit Function
            End If
            If TblCategoria.RecordCount > 0 Then funProcuraDsCategoria = TblCategoria("dsCategoria").Value

            TblCategoria.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Looks up a description by the full, text-valued classification code in Classificacao. The
    ''' code is wrapped in double quotes with any embedded double quote doubled, and a miss returns
    ''' a single space.
    ''' </summary>
    Public Function funProcuradsClassificacao(ByVal pcdClassificacao As String) As String
        Dim tblDescricao As DAORecordSet

        Try
            funProcuradsClassificacao = " "
            glbSQL = "SELECT dsClassificacao FROM Classificacao where cdClassificacao = " & Chr(34) & Replace(pcdClassificacao, Chr(34), Chr(34) & Chr(34)) & Chr(34)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblDescricao) Then
                Exit Function
            End If
            If tblDescricao.EOF = False Then funProcuradsClassificacao = tblDescricao("dsClassificacao").Value
            tblDescricao.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Same quoted text lookup as funProcuradsClassificacao, against Classificacao_Bens, with a
    ''' single-space default.
    ''' </summary>
    Public Function funProcuradsClassificacaoBens(ByVal pcdClassificacao As String) As String
        Dim tblDescricao As DAORecordSet

        Try
            funProcuradsClassificacaoBens = " "
            glbSQL = "SELECT dsClassificacao FROM Classificacao_Bens where cdClassificacao = " & Chr(34) & Replace(pcdClassificacao, Chr(34), Chr(34) & Chr(34)) & Chr(34)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblDescricao) Then
                Exit Function
            End If
            If tblDescricao.EOF = False Then funProcuradsClassificacaoBens = tblDescricao("dsClassificacao").Value
            tblDescricao.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Same quoted text lookup as funProcuradsClassificacao, against Classificacao_Obras, with a
    ''' single-space default.
    ''' </summary>
    Public Function funProcuradsClassificacaoObras(ByVal pcdClassificacao As String) As String
        Dim tblDescricao As DAORecordSet

        Try
            funProcuradsClassificacaoObras = " "
            glbSQL = "SELECT dsClassificacao FROM Classificacao_Obras where cdClassificacao = " & Chr(34) & Replace(pcdClassificacao, Chr(34), Chr(34) & Chr(34)) & Chr(34)

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblDescricao) Then
                Exit Function
            End If
            If tblDescricao.EOF = False Then funProcuradsClassificacaoObras = tblDescricao("dsClassificacao").Value
            tblDescricao.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Returns dsLocalizacao for a reduced location code. The year filter is added only when
    ''' glbInControlaOrgaoAno is True; otherwise pdtAno is ignored and the first row matching the
    ''' code is used, whatever its year.
    ''' </summary>
    Public Function funProcuraDsLocal(ByVal pcdLocalReduzido As Integer, ByVal pdtAno As Short) As String
        Dim tblLocal As DAORecordSet

        Try
            funProcuraDsLocal = ""
            Dim strSQL As String
            strSQL = "SELECT dsLocalizacao FROM Localizacao"
            strSQL = strSQL & " WHERE cdLocalReduzido = " & Val(pcdLocalReduzido)

            If glbInControlaOrgaoAno = True Then
                strSQL = strSQL & " AND dtAno = " & Val(pdtAno)
            End If

            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblLocal) Then
                Exit Function
            End If
            If tblLocal.EOF = False Then funProcuraDsLocal = tblLocal("dsLocalizacao").Value
            tblLocal.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Text-code version of funProcuraDsLocal that follows the same year rule and quotes the code
    ''' the same way as the classification lookups. Errors are handled with On Error instead of Try
    ''' and leave the empty default.
    ''' </summary>
    Public Function funProcuradsLocalizacao(ByVal pcdLocalizacao As String, ByVal pdtAno As Short) As String
        Dim tblLocal As DAORecordSet

        On Error GoTo TrataErro

        funProcuradsLocalizacao = ""

        glbSQL = "SELECT dsLocalizacao FROM Localizacao"
        glbSQL = glbSQL & " WHERE cdLocalizacao = " & Chr(34) & Replace(pcdLocalizacao, Chr(34), Chr(34) & Chr(34)) & Chr(34)

        If glbInControlaOrgaoAno = True Then
            glbSQL = glbSQL & " AND dtAno = " & Val(pdtAno)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblLocal) Then
            Exit Function
        End If
        If tblLocal.EOF = False Then funProcuradsLocalizacao = tblLocal("dsLocalizacao").Value
        tblLocal.Close()
        Exit Function

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        Exit Function
        Resume
    End Function

    Public Function funProcuraDsMotivo(ByVal pcdMotivo As Integer) As String
        Dim tblMotivo As DAORecordSet

        Try
            funProcuraDsMotivo = ""
            glbSQL = "SELECT dsMotivo FROM Motivo WHERE cdMotivo = " & pcdMotivo

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblMotivo) Then
                Exit Function
            End If
            If tblMotivo.EOF = False Then funProcuraDsMotivo = tblMotivo("dsMotivo").Value
            tblMotivo.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Turns an operation code into a display label without touching the database. A few codes are
    ''' special-cased first, and all other codes are sliced from a fixed-width name table.
    ''' </summary>
    Public Function funProcuradsOperacao(ByVal parcdOperacao As Short, ByVal parqtdRequisitada As Decimal, Optional ByVal parInDoacao As Short = 0) As String
        Try

            ' Operation 1 with zero requested quantity is labelled as a material delivery instead
            ' of taking the table's Requisição entry.
            If parcdOperacao = 1 And parqtdRequisitada = 0 Then
                funProcuradsOperacao = "Entrega Material"

            ElseIf parcdOperacao = 15 Then
                ' This label and "Entrega Material" are not padded to the 25-character width that
                ' the table entries and the operation 7 labels have.
                funProcuradsOperacao = "Baixa de Inservível"

            ElseIf parcdOperacao = 7 Then
                If parInDoacao = True Then
                    funProcuradsOperacao = "Entrada por Doação       "
                Else
                    funProcuradsOperacao = "Nota de Compra           "
                End If
            Else
                ' Each table entry is padded to 25 characters, so code n starts at n*25+1: code 3
                ' starts at 76 and yields "Devolução do Requisitante", and code 9 starts at 226
                ' and yields "Acerto (Baixa)" padded with spaces. Codes 10 to 14 and those above
                ' 15 start past the 250-character table, so Mid returns an empty string. A
                ' negative code gives a start below 1, which Mid rejects with an exception that
                ' the Catch reports. The table's code 7 entry is never reached because code 7 is
                ' handled above.
                funProcuradsOperacao = Mid("" &
            "Implantação de Saldo     " &
            "Requisição               " &
            "Aplicação Imediata       " &
            "Devolução do Requisitante" &
            "Devolução ao Fornecedor  " &
            "Transferência - Saída    " &
            "Transferência - Entrada  " &
            "Nota de Compra           " &
            "Acerto (Acréscimo)       " &
            "Acerto (Baixa)           " & "", parcdOperacao * 25 + 1, 25)
            End If

        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Returns dsMaterial for the material code; passing ptpProduto as 0 drops the tpMaterial
    ''' filter, so a material of any type matches.
    ''' </summary>
    Public Function funProcuraDsProduto(ByVal pcdProduto As Integer, ByVal ptpProduto As Short) As String
        Dim tblProduto As DAORecordSet

        Try
            funProcuraDsProduto = ""
            glbSQL = "SELECT dsMaterial FROM Produto WHERE cdMaterial = " & pcdProduto
            If ptpProduto <> 0 Then glbSQL = glbSQL & " AND tpMaterial = " & ptpProduto

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblProduto) Then
                Exit Function
            End If
            If tblProduto.EOF = False Then funProcuraDsProduto = tblProduto("dsMaterial").Value

            tblProduto.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

    ''' <summary>
    ''' Returns dsProjeto for the project code, or an empty string when no row matches, the
    ''' recordset fails or an error is caught.
    ''' </summary>
    Public Function funProcuraDsProjeto(ByVal pcdProjeto As Integer) As String
        Dim tblProjeto As DAORecordSet

        Try
            funProcuraDsProjeto = ""
            glbSQL = "SELECT dsProjeto FROM Projeto" & _
                " WHERE cdProjeto = " & pcdProjeto

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TIPORECORDSET.snpSnapshot, glbPlataforma, tblProjeto) Then
                funProcuraDsProjeto = ""
                Exit Function
            End If
            If tblProjeto.EOF = False Then funProcuraDsProjeto = tblProjeto("dsProjeto").Value

            tblProjeto.Close()
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function

End Module

' Each function looks up one row by its key and returns a single column from it. Most return a
' name or description, and two return a -1/0 flag. Each one builds a SQL string by plain
' concatenation, usually into the shared global glbSQL, and opens a snapshot with
' supCreateRecordset. It then reads the first row, if there is one, and closes the recordset. Most
' functions set a default first ("", a single space, or 0) and keep it when there is no row or the
' recordset cannot be created. Any exception is shown to the user as a translated message box, and
' the function then returns whatever value was set before the failure.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Data.Odbc
Imports System.Runtime.InteropServices

Imports SULibrary.modSUGeral
Imports VBLibrary
Imports System.Windows.Forms
Imports [AS].GridPaginada.IntegraGrid
Imports SUControls
Imports LC.Resources.ResourcesLoader

Partial Public Module modLCLIB

    ''' <summary>
    ''' Returns -1 when at least one RegistroDesclassificado row matches all six keys, and 0
    ''' otherwise. The keys are inserted without quotes, so each must be numeric text. The nrItem
    ''' filter is always applied, so passing 0 matches only rows whose nrItem is 0.
    ''' </summary>
    Public Function funProcuraDesclassificacao(ByVal pdtAnoProcesso As String,
                                               ByVal pcdTipoProcesso As String,
                                               ByVal pNrProcesso As String,
                                               ByVal pcdFornecedor As String,
                                               ByVal pLote As String,
                                               ByVal pnrItem As String) As Short
        'Utilizar nrItem como 0(zero) para procurar desclassificação de todos.
        Try

            ' Set before any database work, so the no-row path, the failed-open path and the Catch
            ' path all return 0.
            funProcuraDesclassificacao = 0

            glbSQL = "SELECT * FROM RegistroDesclassificado  "
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & " AND cdTipoProcesso = " & pcdTipoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & pNrProcesso
            glbSQL = glbSQL & " AND cdFornecedor = " & pcdFornecedor
            glbSQL = glbSQL & " AND Lote = " & pLote
            glbSQL = glbSQL & " AND nrItem = " & pnrItem
            ' No recordset argument is passed, so the rows are read through the shared
            ' glbSnapShot. The EOF check and Close must therefore follow this call directly,
            ' before any other code reuses that global.
            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                If Not glbSnapShot.EOF Then
                    funProcuraDesclassificacao = -1
                End If

                glbSnapShot.Close()
            Else
                ' Jumping to Exit_Renamed leaves with the default already set, which is the same
                ' result as falling through.
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            ' Style 16 is passed to supSMsgBox together with the translated text of Err. The
            ' caller is not told about the failure and gets only the default value.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Returns dsTramite for a numeric cdTramite, or "" when the code is not found or the open
    ''' fails.
    ''' </summary>
    Public Function funProcuraDescricaoTramite(ByVal parCdTramite As String) As String

        Dim Rst As DAORecordset

        Try


            funProcuraDescricaoTramite = ""

            glbSQL = "SELECT dsTramite FROM Tramite WHERE cdTramite = " & parCdTramite
            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                If Not Rst.EOF Then
                    funProcuraDescricaoTramite = Rst("dsTramite").Value
                End If

                Rst.Close()
            Else
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Despite the parameter names, pdtAnoProcesso is matched against dtAnoPesquisa and pNrProcesso
    ''' against nrPesquisa in processopesquisa. The function returns daPesquisa, or "".
    ''' </summary>
    Public Function funProcuraDescricaPesquisa(ByVal pdtAnoProcesso As String,
                                               ByVal pNrProcesso As String) As String

        Dim Rst As DAORecordset

        Try

            funProcuraDescricaPesquisa = ""

            glbSQL = "select daPesquisa from processopesquisa "
            glbSQL = glbSQL & " WHERE dtAnoPesquisa = " & pdtAnoProcesso
            glbSQL = glbSQL & " AND nrPesquisa = " & pNrProcesso
            If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                If Not Rst.EOF Then
                    funProcuraDescricaPesquisa = Rst("daPesquisa").Value
                End If

                Rst.Close()
            Else
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function
    ''' <summary>
    ''' Unlike the numeric lookups, the code is wrapped in Chr(34) double-quote characters, so it is
    ''' placed into the SQL as a quoted literal. For example, "12" becomes cdClassificacao = "12".
    ''' </summary>
    Public Function funProcuradsClassificacao(ByVal pcdClassificacao As String) As String

        Dim Rst As DAORecordset

        Try

            ' The default is a single space rather than "", so a caller testing for an empty
            ' string will not detect a missing code.
            funProcuradsClassificacao = " "

            glbSQL = "SELECT dsClassificacao FROM Classificacao where cdClassificacao = " & Chr(34) & pcdClassificacao & Chr(34)
            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                If Not Rst.EOF Then
                    funProcuradsClassificacao = Rst("dsClassificacao").Value
                End If

                Rst.Close()
            Else
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Same lookup as funProcuradsClassificacao, but against Classificacao_Bens, with the same
    ''' quoting and the same single-space default.
    ''' </summary>
    Public Function funProcuradsClassificacaoBens(ByVal pcdClassificacao As String) As String

        Dim Rst As DAORecordset

        Try

            funProcuradsClassificacaoBens = " "

            glbSQL = "SELECT dsClassificacao FROM Classificacao_Bens where cdClassificacao = " & Chr(34) & pcdClassificacao & Chr(34)
            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                If Not Rst.EOF Then
                    funProcuradsClassificacaoBens = Rst("dsClassificacao").Value
                End If

                Rst.Close()
            Else
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Same quoted lookup against Classificacao_Obras, except that the default here is "" rather
    ''' than a space.
    ''' </summary>
    Public Function funProcuradsClassificacaoObras(ByVal pcdClassificacao As String) As String

        Dim Rst As DAORecordset

        Try

            funProcuradsClassificacaoObras = ""

            glbSQL = "SELECT dsClassificacao FROM Classificacao_Obras where cdClassificacao = " & Chr(34) & pcdClassificacao & Chr(34)
            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                If Not Rst.EOF Then
                    funProcuradsClassificacaoObras = Rst("dsClassificacao").Value
                End If

                Rst.Close()

            Else
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Builds its SQL in the local StrSql, so glbSQL is left unchanged. The type filter is
    ''' optional. For example, ("15", 2) yields "WHERE cdMaterial = 15 AND tpMaterial = 2", while
    ''' ("15", 0) drops the type condition.
    ''' </summary>
    Public Function funProcuradsProduto(ByVal pcdProduto As String, ByVal ptpProduto As Object) As String

        Dim Rst As DAORecordset
        Dim StrSql As String = ""

        Try

            funProcuradsProduto = ""

            StrSql = "SELECT dsMaterial FROM Produto WHERE cdMaterial = " & pcdProduto
            ' ptpProduto is an Object, so with Option Strict Off this comparison is resolved at
            ' run time against its actual value.
            If ptpProduto <> 0 Then
                StrSql = StrSql & " AND tpMaterial = " & ptpProduto
            End If
            If supCreateRecordset(StrSql, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                If Not Rst.EOF Then
                    ' Without the type filter, several rows may match, and only the first row's
                    ' description is returned.
                    funProcuradsProduto = Rst("dsMaterial").Value
                End If

                Rst.Close()

            Else
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function


        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Codes 1 to 3 map to fixed labels without touching the database. Only code 4 reads
    ''' cdTipoModalidade from ProcessoLicitatorio and maps it to a modality name. Any other
    ''' ptpProcesso returns "". For example, ptpProcesso 4 with cdTipoModalidade 8 returns "Pregão".
    ''' </summary>
    Public Function funProcuradsTipoProcesso(ByVal pdtAnoProcesso As String, ByVal pNrProcesso As String, ByVal ptpProcesso As Object) As String

        Dim Rst As DAORecordset

        Try

            funProcuradsTipoProcesso = ""

            Select Case ptpProcesso
                Case 1
                    funProcuradsTipoProcesso = "Dispensa por Limite"
                Case 2
                    funProcuradsTipoProcesso = "Dispensa por Justificativa"
                Case 3
                    funProcuradsTipoProcesso = "Inexigibilidade"
                Case 4
                    glbSQL = "SELECT cdTipoModalidade FROM ProcessoLicitatorio "
                    glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pdtAnoProcesso
                    ' Inside Case 4, ptpProcesso is always 4, so this filter is effectively
                    ' cdTipoProcesso = 4.
                    glbSQL = glbSQL & " AND cdTipoProcesso = " & ptpProcesso
                    glbSQL = glbSQL & " AND nrProcesso = " & pNrProcesso
                    If supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                        ' Tests RecordCount instead of EOF, as in a few other lookups here. Either
                        ' way, only the first row is read.
                        If Rst.RecordCount > 0 Then
                            ' A modality outside 1 to 8 matches no Case, so the result stays "".
                            Select Case Rst("cdTipoModalidade").Value
                                Case 1
                                    funProcuradsTipoProcesso = "Concorrência"
                                Case 2
                                    funProcuradsTipoProcesso = "Tomada de Preços"
                                Case 3
                                    funProcuradsTipoProcesso = "Convite"
                                Case 4
                                    funProcuradsTipoProcesso = "Concurso"
                                Case 5
                                    funProcuradsTipoProcesso = "Leilão"
                                Case 6
                                    funProcuradsTipoProcesso = "Alienação (C)"
                                Case 7
                                    funProcuradsTipoProcesso = "Alienação (TP)"
                                Case 8
                                    funProcuradsTipoProcesso = "Pregão"
                            End Select

                        End If
                        Rst.Close()

                    Else
                        GoTo Exit_Renamed
                    End If

            End Select

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Unquoted numeric code. Returns dsUnidadeMedida, with a single-space default when nothing is
    ''' found.
    ''' </summary>
    Public Function funProcuraDsUnidadeMedida(ByVal parCodigo As String) As String

        Dim Rst As DAORecordset

        Try

            funProcuraDsUnidadeMedida = " "

            glbSQL = "SELECT dsUnidadeMedida FROM Unidademedida where cdUnidadeMedida = " & parCodigo
            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                If Rst.RecordCount > 0 Then

                    funProcuraDsUnidadeMedida = Rst("dsUnidadeMedida").Value

                End If

                Rst.Close()

            Else
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Returns -1 if ItemDesclassificacao holds a matching row, and 0 otherwise. Whether the item
    ''' number takes part in the match depends on the value returned by funProcuraTipoLance.
    ''' </summary>
    Public Function funProcuraItemDesclassificado(ByVal pdtAnoProcesso As String,
                                                  ByVal pcdTipoProcesso As String,
                                                  ByVal pNrProcesso As String,
                                                  ByVal pcdFornecedor As String,
                                                  ByVal pLote As String,
                                                  ByVal pnrItem As String,
                                                  ByVal pcdTipoModalidade As String) As Short
        'Utilizar nrItem como 0(zero) para procurar desclassificação de todos.
        Dim vTipoLance As String

        Try

            funProcuraItemDesclassificado = 0

            ' glbSQL is rebuilt from a plain assignment only after this call returns, so nothing
            ' this call leaves in glbSQL carries over into the query.
            vTipoLance = funProcuraTipoLance(pdtAnoProcesso, pcdTipoProcesso, pNrProcesso, pcdTipoModalidade)
            glbSQL = "SELECT * FROM ItemDesclassificacao  "
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & " AND cdTipoProcesso = " & pcdTipoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & pNrProcesso
            glbSQL = glbSQL & " AND cdFornecedor = " & pcdFornecedor
            glbSQL = glbSQL & " AND Lote = " & pLote
            ' Only when the bid type is "I" is the item added to the filter. For example, "I" with
            ' pnrItem "3" appends "AND nrItem = 3". Any other type matches any item of that
            ' supplier in the lot.
            If vTipoLance = "I" Then
                glbSQL = glbSQL & " AND nrItem = " & pnrItem
            End If
            ' As in funProcuraDesclassificacao, the rows are read through the global glbSnapShot
            ' because no recordset is passed.
            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                If Not glbSnapShot.EOF Then
                    funProcuraItemDesclassificado = -1
                End If

                glbSnapShot.Close()

            Else
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Returns naTipoLogradouro for a numeric code, or "" when the code is not found.
    ''' </summary>
    Public Function funProcuraNaTipoLogradouro(ByVal pcdTipoLogradouro As String) As String

        Dim Rst As DAORecordset

        Try

            funProcuraNaTipoLogradouro = ""

            glbSQL = "SELECT naTipoLogradouro FROM TipoLogradouro where"
            glbSQL = glbSQL & " cdTipoLogradouro = " & pcdTipoLogradouro
            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                If Rst.RecordCount > 0 Then

                    funProcuraNaTipoLogradouro = Rst("naTipoLogradouro").Value

                End If

                Rst.Close()

            Else
                GoTo Exit_Renamed
            End If


Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' The neighbourhood is keyed by country, state, municipality and neighbourhood code together.
    ''' All four are inserted unquoted.
    ''' </summary>
    Public Function funProcuranmBairro(ByVal pcdPais As String, ByVal pcdUF As String, ByVal pcdMunicipio As String, ByVal pcdBairro As String) As String

        Dim Rst As DAORecordset

        Try

            funProcuranmBairro = ""

            glbSQL = "SELECT nmBairro FROM Bairro WHERE cdPais = " & pcdPais
            glbSQL = glbSQL & " and cdUF = " & pcdUF
            glbSQL = glbSQL & " and cdMunicipio = " & pcdMunicipio
            glbSQL = glbSQL & " and cdBairro = " & pcdBairro
            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                If Not Rst.EOF Then
                    funProcuranmBairro = Rst("nmBairro").Value
                End If
                Rst.Close()
            Else
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function
    ''' <summary>
    ''' Unlike its neighbours, this function closes Rst in Finally. Close therefore runs after
    ''' either Exit Function and after the Catch block.
    ''' </summary>
    Public Function funProcuraNmCompletoUsuario(ByVal parcdUsuario As String) As String
        Dim Rst As DAORecordset

        Try

            funProcuraNmCompletoUsuario = ""

            glbSQL = "SELECT NmCompletoUsuario FROM USUARIO WHERE CdUsuario = " & parcdUsuario
            If Not supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then
                funProcuraNmCompletoUsuario = ""
                Exit Function
            End If

            If Not Rst.EOF Then
                funProcuraNmCompletoUsuario = Rst("NmCompletoUsuario").Value
            End If
            Exit Function
        Catch Ex As System.Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            ' Resets the result to "" after showing the error, so a partly read value is never
            ' returned.
            funProcuraNmCompletoUsuario = ""
        Finally
            Rst.Close()
        End Try
    End Function
    ''' <summary>
    ''' The query text is passed inline rather than through glbSQL. The function returns
    ''' nmFornecedor, or "".
    ''' </summary>
    Public Function funProcuranmFornecedor(ByVal parcdFornecedor As String) As String

        Dim Rst As DAORecordset

        Try

            funProcuranmFornecedor = ""

            If supCreateRecordset("SELECT nmFornecedor FROM Fornecedor WHERE cdFornecedor = " & parcdFornecedor, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                If Not Rst.EOF Then
                    funProcuranmFornecedor = Rst("nmFornecedor").Value
                End If

                Rst.Close()

            Else
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Street lookup keyed by country, state, municipality and street code. The default is a single
    ''' space.
    ''' </summary>
    Public Function funProcuraNmLogradouro(ByVal pcdPais As String, ByVal pcdUF As String, ByVal pcdMunicipio As String, ByVal PcdLogradouro As String) As String

        Dim Rst As DAORecordset

        Try

            funProcuraNmLogradouro = " "

            glbSQL = "SELECT nmLogradouro FROM Logradouro WHERE cdPais = " & pcdPais
            glbSQL = glbSQL & " and cdUF = " & pcdUF
            glbSQL = glbSQL & " and cdMunicipio = " & pcdMunicipio
            glbSQL = glbSQL & " and cdLogradouro = " & PcdLogradouro
            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                If Not Rst.EOF Then
                    funProcuraNmLogradouro = Rst("nmLogradouro").Value
                End If
                Rst.Close()

            Else
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Returns Object, not String. The optional flag switches the source table: true reads
    ''' TABELA_PRECO_PROCESSO by its underscore-named columns, and false reads ItemObjeto. For
    ''' example, with the flag set and pLote "2", the query filters NR_LOTE = 2.
    ''' </summary>
    Public Function funprocuraNmLote(ByVal pdtAnoProcesso As String,
                                     ByVal pNrProcesso As String,
                                     ByVal pcdTipoProcesso As String,
                                     ByVal pLote As String,
                                     Optional ByVal parinMaiorDescontoTabela As Boolean = False) As Object

        Dim Rst As DAORecordset
        Dim vSql As String = ""

        Try

            funprocuraNmLote = ""

            If parinMaiorDescontoTabela Then
                ' NM_LOTE is aliased to nmLote so that the single field read further down works
                ' for both branches.
                vSql = "            SELECT NM_LOTE AS nmLote "
                vSql += "  FROM TABELA_PRECO_PROCESSO"
                vSql = vSql & " WHERE DT_ANO_PROCESSO = " & pdtAnoProcesso
                vSql = vSql & "   AND CD_TIPO_PROCESSO = " & pcdTipoProcesso
                vSql = vSql & "   AND NR_PROCESSO = " & pNrProcesso
                vSql = vSql & "   AND NR_LOTE = " & pLote
            Else
                vSql = "            SELECT nmLote "
                vSql += "  FROM ItemObjeto"
                vSql = vSql & " WHERE dtAnoProcesso = " & pdtAnoProcesso
                vSql = vSql & "   AND cdTipoProcesso = " & pcdTipoProcesso
                vSql = vSql & "   AND nrProcesso = " & pNrProcesso
                vSql = vSql & "   AND Lote = " & pLote
            End If

            If supCreateRecordset(vSql, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                If Not Rst.EOF Then
                    ' The field value is returned as it comes from the recordset. Only the
                    ' not-found default is a string.
                    funprocuraNmLote = Rst("nmLote").Value
                End If

                Rst.Close()

            Else
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' Checks for failure first and jumps straight to the exit. Close is therefore reached only
    ''' when the recordset was opened.
    ''' </summary>
    Public Function funProcuraNmMunicipio(ByVal pcdPais As String, ByVal pcdUF As String, ByVal pcdMunicipio As String) As String

        Dim Rst As DAORecordset

        Try

            funProcuraNmMunicipio = ""

            If Not supCreateRecordset("SELECT nmMunicipio FROM Municipio WHERE cdPais = " & pcdPais & " and cdUF = " & pcdUF & " and cdMunicipio = " & pcdMunicipio,
                                      Nothing,
                                      glbDatabase,
                                      glbDataBaseODBC,
                                      TipoRecordset.Snapshot,
                                      glbPlataforma,
                                      Rst) Then
                GoTo Exit_Renamed
            End If

            If Not Rst.EOF Then
                funProcuraNmMunicipio = Rst("nmMunicipio").Value
            End If

            Rst.Close()

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

    ''' <summary>
    ''' The column is qualified with the table name (Pais.cdPais). The not-found default is a single
    ''' space.
    ''' </summary>
    Public Function funProcuraNmPais(ByVal pcdPais As String) As String

        Dim Rst As DAORecordset

        Try

            funProcuraNmPais = " "

            glbSQL = "SELECT nmPais FROM Pais WHERE Pais.cdPais = " & pcdPais
            If supCreateRecordset(glbSQL, Nothing, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma, Rst) Then

                If Not Rst.EOF Then
                    funProcuraNmPais = Rst("nmPais").Value
                End If

                Rst.Close()

            Else
                GoTo Exit_Renamed
            End If

Exit_Renamed:
            Exit Function

        Catch Ex As System.Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

End Module

' Works out the next sequence number for several kinds of warehouse documents, plus a generic next
' code for any table column, each scoped by almoxarifado code and, unless a global flag is set, by
' the year of the movement date. Requisitions use a counter table, ProximaRequisicao: the counter
' row is read under an update lock and then inserted or advanced. The other functions take the
' highest number already stored in Movimento, either with a SQL MAX or by scanning the rows in
' code. Every function builds its query in the shared glbSQL and runs it through
' supCreateRecordset with the shared database globals. On failure each one shows a translated
' error and returns its default value.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Module modPROCURA

    ''' <summary>
    ''' Returns the requisition number to use, or a typed number if it is still free; returns 0 when
    ''' that number is taken (parMensagem then holds the reason) and 0 on query failure or error.
    ''' </summary>
    Public Function funProximaRequisicao(pcdAlmoxarifado As Short,
                                         pdtMovimento As String,
                                         pnrRequisicaoDigitada As String,
                                         ByRef parMensagem As String) As Double

        On Error GoTo Trata_Erro

        Dim rs1 As DAORecordset
        Dim rs2 As DAORecordset
        Dim rs3 As DAORecordset
        Dim Proxima As Double

        ' Reset to True on every call; only the duplicate-number path below sets it False,
        ' together with filling parMensagem.
        glbMostraMensagem = True

        parMensagem = ""

        'retorna a proxima requisicao
        glbSQL = "select * from ProximaRequisicao WITH(UPDLOCK, ROWLOCK)"
        ' The UPDLOCK/ROWLOCK hints request an update lock on the counter row for this warehouse
        ' and year before its value is read. rs2 is opened only for this and is not read
        ' afterwards.
        glbSQL = glbSQL & " where cdAlmoxarifado = " & pcdAlmoxarifado

        ' With glbinRequisicaoGeral the counter is one row with dtAno = 0 shared by all years;
        ' otherwise there is one row per four-digit year of pdtMovimento, so a movement in 2024
        ' uses dtAno = 2024.
        If glbinRequisicaoGeral Then
            glbSQL = glbSQL & "   And dtAno = 0"
        Else
            glbSQL = glbSQL & "   And dtAno = " & Format6(pdtMovimento, "yyyy", 0, 0)
        End If

        If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, XSQLOLEDB, glbPlataforma, rs2) Then
            Exit Function
        End If

        ' Reads the current counter value; rs1.EOF means no counter exists yet for this scope.
        glbSQL = "select nrRequisicao as Proxima from ProximaRequisicao"
        glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado

        If glbinRequisicaoGeral Then
            glbSQL = glbSQL & " And dtAno = 0"
        Else
            glbSQL = glbSQL & " And dtAno = " & Format6(pdtMovimento, "yyyy", 0, 0)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, XSQLOLEDB, glbPlataforma, rs1) Then
            Exit Function
        End If

        ' A typed number is only checked and recorded here; an empty string means the number is
        ' assigned automatically in the Else branch.
        If pnrRequisicaoDigitada <> "" Then
            ' Only the part before the slash counts: "123/2024" gives 123 and "45" gives 45. Text
            ' that Val cannot read gives 0.
            If InStr(pnrRequisicaoDigitada, "/") > 0 Then
                Proxima = Val(Mid(pnrRequisicaoDigitada, 1, InStr(pnrRequisicaoDigitada, "/") - 1))
            Else
                Proxima = Val(pnrRequisicaoDigitada)
            End If

            ' No counter row yet, so the typed number becomes the first stored counter value.
            If rs1.EOF Then

                glbSQL = "insert into ProximaRequisicao "
                glbSQL = glbSQL & "(cdAlmoxarifado, nrRequisicao, dtAno) "
                glbSQL = glbSQL & "values ("
                glbSQL = glbSQL & pcdAlmoxarifado & ", "
                glbSQL = glbSQL & Proxima & ", "
                If glbinRequisicaoGeral Then
                    glbSQL = glbSQL & "0"
                Else
                    glbSQL = glbSQL & Format6(pdtMovimento, "yyyy", 0, 0)
                End If
                glbSQL = glbSQL & ")"

            ElseIf Proxima <= rs1("Proxima").Value Then

                ' A typed number at or below the counter may already be in use. It is matched
                ' against Requisicao by the full typed text, including any year suffix. The
                ' counter is left unchanged on this path.
                glbSQL = "select nrRequisicao from Requisicao"
                glbSQL = glbSQL & " where cdAlmoxarifado = " & pcdAlmoxarifado
                ' Double quotes inside the typed text are doubled so they stay inside the quoted
                ' literal.
                glbSQL = glbSQL & "   And nrRequisicao = """ & Replace(pnrRequisicaoDigitada, """", """""") & """"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, XSQLOLEDB, glbPlataforma, rs3) Then
                    Exit Function
                End If

                ' Already recorded: both recordsets are closed and 0 is returned, with the message
                ' set and glbMostraMensagem cleared.
                If Not rs3.EOF Then
                    parMensagem = "A requisição de nº " & pnrRequisicaoDigitada & " já foi gravada por outro usuário."
                    rs1.Close()
                    rs3.Close()
                    glbMostraMensagem = False
                    Return 0
                End If

                rs3.Close()   'libera memória
                rs1.Close()   'libera memória

                'retorna proximo
                Return Proxima

            Else

                ' The typed number is above the counter, so the counter jumps to it. For example,
                ' counter 10 and typed 15 store and return 15.
                glbSQL = "update ProximaRequisicao SET "
                glbSQL = glbSQL & "nrRequisicao = " & Proxima
                glbSQL = glbSQL & " where cdAlmoxarifado = " & pcdAlmoxarifado
                If glbinRequisicaoGeral Then
                    glbSQL = glbSQL & "   And dtAno = 0"
                Else
                    glbSQL = glbSQL & "   And dtAno = " & Format6(pdtMovimento, "yyyy", 0, 0)
                End If

            End If
        Else

            If rs1.EOF Then

                ' The first automatic number in a new scope is 1.
                Proxima = 1

                glbSQL = "insert into ProximaRequisicao "
                glbSQL = glbSQL & "(cdAlmoxarifado, nrRequisicao, dtAno) "
                glbSQL = glbSQL & "values ("
                glbSQL = glbSQL & pcdAlmoxarifado & ", "
                glbSQL = glbSQL & Proxima & ", "
                If glbinRequisicaoGeral Then
                    glbSQL = glbSQL & "0"
                Else
                    glbSQL = glbSQL & Format6(pdtMovimento, "yyyy", 0, 0)
                End If
                glbSQL = glbSQL & ")"
            Else
                ' The stored counter plus one is saved and returned, e.g. 41 becomes 42.
                Proxima = rs1("Proxima").Value + 1

                glbSQL = "update ProximaRequisicao SET "
                glbSQL = glbSQL & "nrRequisicao = " & Proxima
                glbSQL = glbSQL & " where cdAlmoxarifado = " & pcdAlmoxarifado
                If glbinRequisicaoGeral Then
                    glbSQL = glbSQL & "   And dtAno = 0"
                Else
                    glbSQL = glbSQL & "   And dtAno = " & Format6(pdtMovimento, "yyyy", 0, 0)
                End If
            End If
        End If

        ' Runs the INSERT or UPDATE left in glbSQL. It passes XACCESS and no recordset, unlike the
        ' queries above. The free-typed-number path returns before this point.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, XACCESS, glbPlataforma) Then
            Exit Function
        End If

        rs1.Close()                   'libera memória

        'retorna proximo
        Return Proxima

' Any runtime error shows the translated message and leaves the function with its default result
' of 0.
Trata_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Function
        Resume

    End Function
    ''' <summary>
    ''' Next number for operation 14 rows in Movimento. All matching document numbers are scanned,
    ''' and the highest numeric one plus 1 is returned.
    ''' </summary>
    Public Function funProximaSolicitacao(pcdAlmoxarifado As Short,
                                          pdtMovimento As String) As Integer

        On Error GoTo Trata_Erro

        Dim rs As DAORecordset
        Dim Proxima As Integer
        Dim arrProximas() As String
        Dim X As Integer

        ' The year filter is skipped when glbinTransferenciaGeral is set; otherwise only movements
        ' whose dtMovimento falls in the year of pdtMovimento are read.
        If glbinTransferenciaGeral Then

            glbSQL = "SELECT NrDocumento FROM Movimento"
            glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
            glbSQL = glbSQL & " And cdOperacao = 14"
        Else

            glbSQL = "SELECT NrDocumento FROM Movimento"
            glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
            glbSQL = glbSQL & " And cdOperacao = 14"
            glbSQL = glbSQL & " And year(dtMovimento) = " & Format6(pdtMovimento, "yyyy", 0, 0)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, XSQLOLEDB, glbPlataforma, rs) Then
            Exit Function
        End If

        ' No matching documents, so numbering starts at 1.
        If rs.EOF Then
            rs.Close()                                                  'libera memória
            Return 1
        End If

        ' Slot 0 is never filled; each row adds one slot, so the upper bound equals the number of
        ' rows read.
        ReDim arrProximas(0)

        Do While Not rs.EOF
            ReDim Preserve arrProximas(UBound6(arrProximas, 1) + 1)
            If glbinTransferenciaGeral Then
                arrProximas(UBound6(arrProximas, 1)) = rs("nrDocumento").Value
            Else
                ' In yearly mode only values longer than five characters are parsed, and their
                ' number is the text before the slash, e.g. "27/2024" gives "27". Shorter values
                ' leave their slot unfilled.
                If Len6(rs("nrDocumento").Value) > 5 Then
                    arrProximas(UBound6(arrProximas, 1)) = Mid(rs("nrDocumento").Value, 1, InStr(rs("nrDocumento").Value, "/") - 1)
                End If
            End If
            rs.MoveNext()
        Loop

        rs.Close()                                                              'libera memória

        If UBound6(arrProximas, 1) = 0 Then
            funProximaSolicitacao = 1
            Exit Function
        End If

        Proxima = 0

        ' Takes the largest numeric value: "3", "12" and "7" give 12, so 13 is returned.
        For X = 1 To UBound6(arrProximas, 1)
            If Val(arrProximas(X)) > Proxima Then
                Proxima = Val(arrProximas(X))
            End If
        Next

        funProximaSolicitacao = Proxima + 1

        Exit Function

' On error the message is shown and the function returns 0.
Trata_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Function
        Resume

        Return funProximaSolicitacao

    End Function
    ''' <summary>
    ''' Next transfer number (operation 5), computed with a SQL MAX and returned as a string.
    ''' </summary>
    Public Function funProximaTransferencia(pcdAlmoxarifado As Short,
                                            pdtMovimento As String) As String

        Try

            Dim rs As DAORecordset

            If glbinTransferenciaGeral Then
                ' In general mode the whole document number is numeric, so its highest value is
                ' taken directly.
                glbSQL = "SELECT MAX(val(NrDocumento)) AS PROXIMA FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                glbSQL = glbSQL & " And cdOperacao = 5"
            Else
                ' In yearly mode the last five characters (e.g. "/2024") are dropped before MAX.
                ' Rows are kept only when the last four characters equal the year of pdtMovimento,
                ' so the year comes from the document number, not from dtMovimento.
                glbSQL = "SELECT MAX(LEFT(NrDocumento, LEN(NrDocumento)-5)) AS PROXIMA FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                glbSQL = glbSQL & " And cdOperacao = 5"
                glbSQL = glbSQL & " And val(RIGHT(NrDocumento,4)) = " & Format6(pdtMovimento, "yyyy", 0, 0)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, XSQLOLEDB, glbPlataforma, rs) Then
                Exit Try
            End If

            ' MAX yields Null when no rows match, which starts the sequence at "1". Otherwise the
            ' highest value plus 1 is converted to text.
            If Not IsNull(rs("Proxima")) Then
                funProximaTransferencia = Val(rs("Proxima").Value) + 1
            Else
                funProximaTransferencia = "1"
            End If

            rs.Close()                    'libera memória

        Catch ex As Exception

            ' On error or failed query the message is shown and the result stays Nothing.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function
    ''' <summary>
    ''' Same sequence as funProximaTransferencia, but numeric conversion happens in SQL and the year
    ''' filter uses dtMovimento. The result is an Integer and is 0 on failure.
    ''' </summary>
    Public Function funProximaTransferencia2(pcdAlmoxarifado As Short,
                                             pdtMovimento As String) As Integer

        On Error GoTo Trata_Erro

        Dim rs As DAORecordset

        funProximaTransferencia2 = 0

        If glbinTransferenciaGeral Then
            glbSQL = "select max(convert(numeric, nrDocumento)) as Ultimo"
            glbSQL = glbSQL & " from Movimento"
            glbSQL = glbSQL & " where cdAlmoxarifado = " & pcdAlmoxarifado
            glbSQL = glbSQL & "   And cdOperacao = 5"
        Else
            ' Strips the five-character suffix and converts the rest to numeric, so "12/2024"
            ' contributes 12.
            glbSQL = "select max(convert(numeric, left(nrDocumento, len(nrDocumento)-5))) as Ultimo"
            glbSQL = glbSQL & " from Movimento"
            glbSQL = glbSQL & " where cdAlmoxarifado = " & pcdAlmoxarifado
            glbSQL = glbSQL & "   And cdOperacao = 5"
            glbSQL = glbSQL & "   And year(dtMovimento) = " & Format6(pdtMovimento, "yyyy", 0, 0)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, XSQLOLEDB, glbPlataforma, rs) Then
            Exit Function
        End If

        ' Both an empty result and a Null MAX mean no transfers yet, giving 1.
        If Not rs.EOF Then
            If Not IsNull(rs("Ultimo")) Then
                funProximaTransferencia2 = rs("Ultimo").Value + 1
            Else
                funProximaTransferencia2 = 1
            End If
        Else
            funProximaTransferencia2 = 1
        End If

        rs.Close()         'libera memória

        Exit Function

' Errors are shown and the preset 0 is returned.
Trata_Erro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Function
        Resume

        Return funProximaTransferencia2

    End Function
    ''' <summary>
    ''' Next adjustment number covering operations 8 and 9 together, using the same MAX approach and
    ''' suffix-based year filter as funProximaTransferencia. Returns 0 if the query or anything
    ''' after it fails.
    ''' </summary>
    Public Function funProximoAcerto(pcdAlmoxarifado As Short,
                                     pdtMovimento As String) As Integer

        Try

            Dim rs As DAORecordset

            funProximoAcerto = 0

            If glbinAcertoGeral Then
                glbSQL = "SELECT MAX(val(NrDocumento)) AS PROXIMO FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                glbSQL = glbSQL & " And (cdOperacao = 8 Or cdOperacao = 9) "
            Else
                ' VAL after stripping the five-character suffix makes MAX compare numbers, so
                ' "9/2024" and "10/2024" give 10.
                glbSQL = "SELECT MAX(VAL(LEFT(NrDocumento, LEN(NrDocumento)-5))) AS PROXIMO FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                glbSQL = glbSQL & " And (cdOperacao = 8 Or cdOperacao = 9) "
                glbSQL = glbSQL & " And val(RIGHT(NrDocumento,4)) = " & Format6(pdtMovimento, "yyyy", 0, 0)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, XSQLOLEDB, glbPlataforma, rs) Then
                Exit Try
            End If

            If Not IsNull(rs("Proximo")) Then
                funProximoAcerto = Val(rs("Proximo").Value) + 1
            Else
                ' The text "1" is converted to the Integer 1 on assignment.
                funProximoAcerto = "1"
            End If

            rs.Close()                    'libera memória

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function
    ''' <summary>
    ''' Next adjustment number (operations 8 and 9) found by scanning rows in code. The scope comes
    ''' from glbinAcertoGeral and the year of dtMovimento.
    ''' </summary>
    Public Function funProximoAcerto2(pcdAlmoxarifado As Short, pdtMovimento As String) As Integer

        Try

            Dim rs As DAORecordset
            Dim Proxima As Integer
            Dim arrProximas() As String
            Dim X As Integer

            funProximoAcerto2 = 0

            If glbinAcertoGeral Then

                glbSQL = "SELECT NrDocumento FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                glbSQL = glbSQL & " And (cdOperacao = 8 Or cdOperacao = 9) "
            Else
                glbSQL = "SELECT NrDocumento FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                glbSQL = glbSQL & " And (cdOperacao = 8 Or cdOperacao = 9) "
                glbSQL = glbSQL & " And YEAR(dtMovimento) = " & Format6(pdtMovimento, "yyyy", 0, 0)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, XSQLOLEDB, glbPlataforma, rs) Then
                Exit Try
            End If

            If rs.EOF Then
                rs.Close()                                                  'libera memória
                funProximoAcerto2 = 1
                Exit Try
            End If

            ReDim arrProximas(0)

            Do While Not rs.EOF
                ReDim Preserve arrProximas(UBound6(arrProximas, 1) + 1)

                ' How each value is parsed depends on glbinPedidoGeral, separately from the flag
                ' that chose the query filter. When it is set, the whole document number is used
                ' as is.
                If glbinPedidoGeral Then
                    arrProximas(UBound6(arrProximas, 1)) = rs("nrDocumento").Value
                Else
                    If Len6(rs("nrDocumento").Value) > 5 Then
                        ' Drops the last five characters, so "8/2024" gives "8". Values of five
                        ' characters or fewer leave their slot unfilled.
                        arrProximas(UBound6(arrProximas, 1)) = Left(rs("nrDocumento").Value, Len6(rs("nrDocumento").Value) - 5)
                    End If
                End If

                rs.MoveNext()
            Loop

            rs.Close()                                                              'libera memória

            ' No slots were added, so the sequence starts at 1.
            If UBound6(arrProximas, 1) = 0 Then
                funProximoAcerto2 = 1
                Exit Try
            End If

            Proxima = 0

            ' Slot 0 is skipped. The highest numeric value plus 1 becomes the result, e.g. "4" and
            ' "11" give 12.
            For X = 1 To UBound6(arrProximas, 1)
                If Val(arrProximas(X)) > Proxima Then
                    Proxima = Val(arrProximas(X))
                End If
            Next

            funProximoAcerto2 = Proxima + 1

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function
    ''' <summary>
    ''' Next number for unserviceable write-offs (operation 15), read from nrBaixaInservivel instead
    ''' of NrDocumento. It uses the same row scan as funProximoAcerto2, with glbinAcertoGeral
    ''' choosing the year filter and glbinPedidoGeral choosing the parsing.
    ''' </summary>
    Public Function funProximaBaixaInservivel(pcdAlmoxarifado As Short, pdtMovimento As String) As Integer

        Try

            Dim rs As DAORecordset
            Dim Proxima As Integer
            Dim arrProximas() As String
            Dim X As Integer

            funProximaBaixaInservivel = 0

            If glbinAcertoGeral Then
                glbSQL = "SELECT nrBaixaInservivel FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                glbSQL = glbSQL & " And cdOperacao = 15 "
            Else
                glbSQL = "SELECT nrBaixaInservivel FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                glbSQL = glbSQL & " And cdOperacao = 15 "
                glbSQL = glbSQL & " And YEAR(dtMovimento) = " & Format6(pdtMovimento, "yyyy", 0, 0)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, XSQLOLEDB, glbPlataforma, rs) Then
                Exit Try
            End If

            ' No write-offs in scope, so numbering starts at 1.
            If rs.EOF Then
                rs.Close()                                                  'libera memória
                funProximaBaixaInservivel = 1
                Exit Try
            End If

            ReDim arrProximas(0)

            Do While Not rs.EOF
                ReDim Preserve arrProximas(UBound6(arrProximas, 1) + 1)

                If glbinPedidoGeral Then
                    arrProximas(UBound6(arrProximas, 1)) = rs("nrBaixaInservivel").Value
                Else
                    ' In yearly mode the five-character year suffix is removed before comparison,
                    ' as in funProximoAcerto2.
                    If Len6(rs("nrBaixaInservivel").Value) > 5 Then
                        arrProximas(UBound6(arrProximas, 1)) = Left(rs("nrBaixaInservivel").Value, Len6(rs("nrBaixaInservivel").Value) - 5)
                    End If
                End If

                rs.MoveNext()
            Loop

            rs.Close()                                                              'libera memória

            If UBound6(arrProximas, 1) = 0 Then
                funProximaBaixaInservivel = 1
                Exit Try
            End If

            Proxima = 0

            For X = 1 To UBound6(arrProximas, 1)
                If Val(arrProximas(X)) > Proxima Then
                    Proxima = Val(arrProximas(X))
                End If
            Next

            ' Highest value found plus 1. The preset 0 remains if an exception occurs before this
            ' line.
            funProximaBaixaInservivel = Proxima + 1

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function
    ''' <summary>
    ''' Returns MAX(pCampo) + 1 over the whole pTabela. The table and column names are placed
    ''' unquoted into the SQL, so they must be valid identifiers.
    ''' </summary>
    Public Function funProximoCodigo(pTabela As String, pCampo As String) As Integer

        Try

            Dim rs As DAORecordset

            ' Preset to 1, so an empty table, a Null maximum, a failed query or an exception all
            ' yield 1.
            funProximoCodigo = 1

            glbSQL = "SELECT MAX(" & pCampo & ") AS PROXIMO FROM " & pTabela

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, XSQLOLEDB, glbPlataforma, rs) Then
                Exit Try
            End If

            If Not rs.EOF Then
                If Not IsNull(rs("Proximo")) Then
                    funProximoCodigo = rs("Proximo").Value + 1
                End If
            End If

            rs.Close()                    'libera memória

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Function

End Module

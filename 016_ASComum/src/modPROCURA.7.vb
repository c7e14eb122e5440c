Imports System.Windows.Forms
Imports System.Drawing.Bitmap
Imports System.Drawing.Image
Imports System.Drawing.Imaging
Imports System.Drawing.Point

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Module modPROCURA

    '-----------------------------------------------------------------------------
    '   função - retorna o maior codigo livre da Tabela de Material - TabMaterial
    '-----------------------------------------------------------------------------
    Public Function funProxCodigoLivre() As Short
        ' Set to True after the first full pass, so the Do loop makes at most two passes: one over
        ' the current list and one over the list rebuilt by funMontaMtzCodDisponiveis(100).
        Dim VlAchou As Boolean
        Dim Inc As Short

        Try

            '------------------------------------------------
            '   proximo código livre na Tabela de Material
            '------------------------------------------------
            Do
                ' Reset at the start of each pass, so 0 is returned when neither pass finds a free
                ' code or the loop ends early.
                funProxCodigoLivre = 0

                For Inc = 0 To locMtzNrLivres.Count() - 1

                    ' Zero entries count as empty and are skipped; only nonzero candidates are
                    ' looked up.
                    If locMtzNrLivres(Inc) Then
                        '-------------------------------------------
                        '   rotina de procura de item na tabela
                        '-------------------------------------------
                        If funProcuraItemMaterial(locMtzNrLivres(Inc)) = "" Then
                            '-------------------------------------------
                            '   achou codigo livre
                            '-------------------------------------------
                            funProxCodigoLivre = locMtzNrLivres(Inc)
                            ' Returns the first candidate that funProcuraItemMaterial does not
                            ' find (empty result), leaving it in the list.
                            Exit Function
                        Else
                            '-------------------------------------------
                            '   libera item do codigo livre
                            '-------------------------------------------
                            locMtzNrLivres(Inc) = 0
                        End If
                    End If
                Next

                '-----------------------------------------------
                '   monta matriz com proximo codigo livre
                '-----------------------------------------------
                If VlAchou Then Exit Do
                ' The second pass runs only if funMontaMtzCodDisponiveis(100) returns True; a
                ' False result ends the loop after the first pass with 0.
                VlAchou = True

            Loop While funMontaMtzCodDisponiveis(100)

        Catch excecao As Exception

            ' Any exception is shown to the user and the function returns whatever value it held,
            ' normally 0.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Function


    '-----------------------------------------------------------------------------
    '   função - retorna o maior codigo livre de uma tabela qualquer
    '
    '   INPUTS:     parCampo     Tabela.Campo
    '               parTabela    Tabela
    '               maxCampo     número máximo de caracteres para o campo
    '-----------------------------------------------------------------------------
    Public Function funProxCodigoLivre2(ByVal parCampo As String, ByVal parTabela As String, ByVal maxCampo As String) As Short

        Dim vrtSQL As String
        Dim CodMaximo As String
        Dim vtrProximo As DAORecordset

        ' Every runtime error below jumps to InputError, which shows the message; the result keeps
        ' the value it had at that point.
        On Error GoTo InputError

        ' On platforms other than 1, a failed lock restores the default mouse pointer and returns
        ' 0 (the Short default) before any query runs.
        If glbPlataforma <> 1 Then
            '----------------------------------------------------
            '   não pode deixar de executar as rotinas abaixo
            '----------------------------------------------------
            If Not funBloqueiaQualquerBanco(Nothing, parTabela) Then VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault : Exit Function
        End If

        vrtSQL = ""
        CodMaximo = ""
        funProxCodigoLivre2 = 0


        ' The field width sets the largest code allowed. For example, maxCampo "3" gives 999, so
        ' the query only considers codes below 1000.
        Select Case Val(maxCampo)
            Case Is = 2
                CodMaximo = "99" ' for MOV
            Case Is = 3
                CodMaximo = "999"
            Case Is = 4
                CodMaximo = "9999"
            Case Is = 5
                ' These tables get a 32000 ceiling instead of 99999 so the code still fits the
                ' Short result and a SMALLINT column.
                If parTabela = "ConjuntoMecanico" Or parTabela = "EstadoConservacao" Or parTabela = "EventoCusto" Or parTabela = "MotivoMovtoMaterial" Or parTabela = "MotivoMovtoPatrimonio" Or parTabela = "Seguradora" Or parTabela = "TipoCompromissoAgenda" Or parTabela = "Garantia" Then
                    CodMaximo = "32000" 'SMALLINT  (-32768 to 32767) ou (0 to 65535)
                Else
                    CodMaximo = "99999" 'INT -2147483648 to 2147483647) ou (0 to 4294967295)
                End If
            Case Is = 6
                CodMaximo = "999999"
            Case Is = 7
                CodMaximo = "9999999"
            Case Is = 8
                CodMaximo = "99999999"
            Case Is = 9
                CodMaximo = "999999999"
        End Select

        '-----------------------------------------
        '   prepara SELECT para obter o último
        '-----------------------------------------
        If parTabela = "TipoMaterial" Or parTabela = "ServicoManutencao" Or parTabela = "EventoCusto" Then
            ' Codes 0 to 9 in these tables are left out of MAX, so the sequence always continues
            ' from 10 or above.
            vrtSQL = "SELECT MAX(" & parCampo & ") as PROXIMO FROM "
            vrtSQL = vrtSQL & parTabela & " WHERE " & parCampo & " > 9 "
            vrtSQL = vrtSQL & " And " & parCampo & " < " & Val(CodMaximo) + 1
            '--------------------------------------------------------------------------------------------------------------------
        ElseIf parTabela = "TipoCompromissoAgenda" Then
            vrtSQL = "SELECT MAX(" & parCampo & ") as PROXIMO FROM "
            ' For this table codes up to 20 are left out of MAX, so generated codes start at 21.
            vrtSQL = vrtSQL & parTabela & " WHERE " & parCampo & " > 20 "
            vrtSQL = vrtSQL & " And " & parCampo & " < " & Val(CodMaximo) + 1
        Else
            vrtSQL = "SELECT MAX(" & parCampo & ") as PROXIMO FROM "
            vrtSQL = vrtSQL & parTabela
            vrtSQL = vrtSQL & " WHERE " & parCampo & " < " & Val(CodMaximo) + 1
        End If

        ' If the recordset cannot be opened the function returns 0.
        If Not supCreateRecordset(vrtSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RcAutomatico, glbPlataforma, vtrProximo) Then Exit Function

        If parTabela = "TipoMaterial" Or parTabela = "ServicoManutencao" Or parTabela = "EventoCusto" Then
            '--------------------------------------------------------
            '   para estas tabelas basta pegar o proximo disponivel
            '--------------------------------------------------------
            If vtrProximo.EOF Or IsNull(vtrProximo!Proximo) Then
                ' With no code in the range yet, numbering starts at 10.
                funProxCodigoLivre2 = 10
            ElseIf vtrProximo!Proximo.Value + 1 > Val(CodMaximo) Then
                ' Result 0 means the range is full. For example, with width 3 and MAX 999, 999 + 1
                ' = 1000 exceeds 999, so 0 is returned.
                funProxCodigoLivre2 = 0
            Else
                ' CShort raises an overflow above 32767, which lands in InputError with the result
                ' still 0; the 32000 ceiling above keeps those tables below that limit.
                funProxCodigoLivre2 = CShort(vtrProximo!Proximo.Value + 1)
            End If
            '--------------------------------------------------------------------------------------------------------------------
        ElseIf parTabela = "TipoCompromissoAgenda" Then
            '--------------------------------------------------------
            '   para TipoCompromissoAgenda começar com 21
            '--------------------------------------------------------
            If vtrProximo.EOF Or IsNull(vtrProximo!Proximo) Then
                ' With no code above 20 in the range, numbering starts at 21.
                funProxCodigoLivre2 = 21
            ElseIf vtrProximo!Proximo.Value + 1 > Val(CodMaximo) Then
                funProxCodigoLivre2 = 0
            Else
                funProxCodigoLivre2 = CShort(vtrProximo!Proximo.Value + 1)
            End If
        Else
            '----------------------------------------------------------
            '   no Caso de outras tabelas o código começa em 0 (zero)
            '----------------------------------------------------------
            If vtrProximo.EOF Or IsNull(vtrProximo!Proximo) Then
                ' With no code in the range, numbering starts at 1.
                funProxCodigoLivre2 = 1
            ElseIf vtrProximo!Proximo.Value + 1 > Val(CodMaximo) Then
                funProxCodigoLivre2 = 0
            Else
                funProxCodigoLivre2 = CShort(vtrProximo!Proximo.Value + 1)
            End If
        End If

        ' Errors while closing are ignored from here on, so a failed Close cannot send an already
        ' computed result through InputError.
        On Error Resume Next
        vtrProximo.Close()

        ' Leaves before InputError, so the error message is shown only when an error actually
        ' occurred.
        Exit Function

InputError:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

    End Function


    '-----------------------------------------------------------------------------
    '   função - Procura Próxima DevNota Disponível
    '-----------------------------------------------------------------------------
    Public Function funProximaDevNota(ByVal pcdAlmoxarifado As Short, ByVal pdtMovimento As String) As Double
        Dim vtrDevNota As DAORecordset

        ' 0 is returned if the recordset cannot be opened or an exception occurs.
        funProximaDevNota = 0

        Try

            '--------------------------------------------------------------------------
            '   se geradores de nota de estorno seja geral ou por ativo fixo,
            '   deve obter o próximo número a partir da tabela Movimento.
            '--------------------------------------------------------------------------
            If glbinDevNotaGeral Then
                ' In the general mode NrDocumento is taken as a plain number, and the maximum
                ' covers every operation-4 document of this almoxarifado in all years.
                glbSQL = "SELECT MAX(val(NrDocumento)) AS PROXIMA FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                '---------------------------------------------------------------------------------------------
                '   cdOperacao = 4 (DevNota - Material), = 5(DevNota - Patrimônio), = 11 (Depreciação)
                '   na tabela Movimento são gravados os valores da Operação para o Item Material e Patrimônio
                '---------------------------------------------------------------------------------------------
                glbSQL = glbSQL & " And cdOperacao = 4"

            Else

                ' In the per-year mode NrDocumento is read as a number followed by a
                ' five-character suffix whose last four characters are the year. For example,
                ' "12-2023" gives LEFT 2 = "12" and RIGHT 4 = "2023".
                glbSQL = "SELECT MAX(VAL(LEFT(NrDocumento, LEN(NrDocumento) - 5))) AS PROXIMA FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado

                glbSQL = glbSQL & " And cdOperacao = 4"
                ' Limits the maximum to documents whose suffix year equals the year of
                ' pdtMovimento, so numbering starts again each year.
                glbSQL = glbSQL & " And val(RIGHT(NrDocumento,4)) = " & Format6(pdtMovimento, "yyyy", 0, 0)

            End If

            '--------------------------------------------------------------------------------
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RcAutomatico, glbPlataforma, vtrDevNota) Then Exit Function

            ' MAX returns Null when no row matches, so the first document of the scope gets 1.
            If IsNull(vtrDevNota!Proxima) Then
                funProximaDevNota = CStr("1")
            Else
                ' Next number is the highest found plus one. For example, MAX 12 gives 13.
                funProximaDevNota = Val(vtrDevNota!Proxima.Value) + 1
            End If

            vtrDevNota.Close()

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Function


    '-----------------------------------------------------------------------------
    '   função - Procura Próxima DevNota Disponível
    '-----------------------------------------------------------------------------
    Public Function funProximaDevNota2(ByVal pcdAlmoxarifado As Short, ByVal pdtMovimento As String) As Integer
        Dim vtrDevNota As DAORecordset
        Dim i As Integer
        Dim x As Integer
        ' Slot 0 is never filled; the loop below adds one slot per row and stores values from
        ' index 1 upward.
        Dim VetorNrDoc(0) As String

        funProximaDevNota2 = 0

        Try

            '--------------------------------------------------------------------------
            '   se geradores de nota de estorno seja geral ou por ativo fixo,
            '   deve obter o próximo número a partir da tabela Movimento.
            '--------------------------------------------------------------------------
            If glbinDevNotaGeral Then
                glbSQL = "SELECT NrDocumento FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                '---------------------------------------------------------------------------------------------
                '   cdOperacao = 4 (DevNota - Material), = 5(DevNota - Patrimônio), = 11 (Depreciação)
                '   na tabela Movimento são gravados os valores da Operação para o Item Material e Patrimônio
                '---------------------------------------------------------------------------------------------
                glbSQL = glbSQL & " And cdOperacao = 4"

            Else

                glbSQL = "SELECT NrDocumento FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado

                glbSQL = glbSQL & " And cdOperacao = 4"
                ' Here the year filter uses the dtMovimento column instead of the year suffix
                ' inside NrDocumento.
                glbSQL = glbSQL & " And year(dtMovimento) = " & Format6(pdtMovimento, "yyyy", 0, 0)

            End If

            '--------------------------------------------------------------------------------
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RcAutomatico, glbPlataforma, vtrDevNota) Then Exit Function

            '----------------------------------
            '   tabela vazia em toda a empresa
            '----------------------------------
            If vtrDevNota.EOF Then
                ' With no matching rows the first number is 1.
                vtrDevNota.Close()
                funProximaDevNota2 = 1
                Exit Function
            End If

            While Not vtrDevNota.EOF
                ReDim Preserve VetorNrDoc(UBound6(VetorNrDoc, 1) + 1)
                ' Which branch runs depends on glbinPedidoGeral, not on glbinDevNotaGeral, which
                ' chose the query. When it is True the full NrDocumento is stored as it is.
                If glbinPedidoGeral Then
                    VetorNrDoc(UBound6(VetorNrDoc, 1)) = vtrDevNota!nrDocumento.Value
                Else
                    ' The five-character suffix is removed only from values longer than five
                    ' characters. A shorter row still gets a slot, but nothing is stored in it.
                    If Len6(vtrDevNota!nrDocumento.Value) > 5 Then
                        VetorNrDoc(UBound6(VetorNrDoc, 1)) = Left(vtrDevNota!nrDocumento.Value, Len6(vtrDevNota!nrDocumento.Value) - 5)
                    End If
                End If

                vtrDevNota.MoveNext()

            End While

            vtrDevNota.Close()

            ' Returns 1 when no slot was added beyond index 0.
            If UBound6(VetorNrDoc, 1) = 0 Then
                funProximaDevNota2 = 1
                Exit Function
            End If

            i = 0
            ' Linear scan for the largest numeric value. For example, "7" and "12" leave i = 12,
            ' and the function returns 13.
            For x = 1 To UBound6(VetorNrDoc, 1)
                If Val(VetorNrDoc(x)) > i Then
                    i = Val(VetorNrDoc(x))
                End If
            Next

            ' Val results are stored in an Integer, so the result is the integer maximum plus one.
            funProximaDevNota2 = i + 1

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Function


    '-----------------------------------------------------------------------------
    '   função - Procura Próxima DevRequisição Disponível
    '-----------------------------------------------------------------------------
    Public Function funProximaDevRequisicao(ByVal pcdAlmoxarifado As Short, ByVal pdtMovimento As String) As Double
        Dim vtrDevReq As DAORecordset

        funProximaDevRequisicao = 0


        Try

            ' On platforms other than 1, an exclusive table lock (TABLOCKX) on ctrlMultiusuario is
            ' requested before reading Movimento. The loop repeats the request with no limit until
            ' supCreateRecordset succeeds.
            If glbPlataforma <> 1 Then
                Do
                    glbSQL = "SELECT * FROM ctrlMultiusuario TABLOCKX"
                Loop While Not supCreateRecordset(glbSQL, 126, glbDatabase, glbDataBaseODBC, TipoRecordset.RcAutomatico, glbPlataforma)

                ' Once the lock statement succeeds, glbSnapShot is closed before the number query
                ' is built in glbSQL.
                glbSnapShot.Close()
            End If

            '----------------------------------------------------------------------------
            '   se pegadores de requisição de estorno seja geral ou por ativo fixo,
            '   deve obter o próximo número a partir da tabela Movimento.
            '----------------------------------------------------------------------------
            If glbinDevRequisicaoGeral Then
                ' General mode: the largest plain numeric NrDocumento among operation-3 rows of
                ' this almoxarifado, across all years.
                glbSQL = "SELECT MAX(val(NrDocumento)) AS PROXIMA FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                '-----------------------------
                '   cdOperacao = 3 (DevReq)
                '-----------------------------
                glbSQL = glbSQL & " And cdOperacao = 3"
            Else
                ' Per-year mode reads NrDocumento the same way as funProximaDevNota: the number
                ' before a five-character suffix ending in the four-digit year.
                glbSQL = "SELECT MAX(VAL(LEFT(NrDocumento, LEN(NrDocumento) - 5))) AS PROXIMA FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                '-----------------------------
                '   cdOperacao = 3 (DevReq)
                '-----------------------------
                glbSQL = glbSQL & " And cdOperacao = 3"
                glbSQL = glbSQL & " And val(RIGHT(NrDocumento,4)) = " & Format6(pdtMovimento, "yyyy", 0, 0)
            End If

            '---------------------------------------------------------------------------------------
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RcAutomatico, glbPlataforma, vtrDevReq) Then Exit Function
            '---------------------------------------------------------------------------------------

            If IsNull(vtrDevReq!Proxima) Then
                ' A Null MAX means no matching document, so the sequence starts at 1.
                funProximaDevRequisicao = CStr("1")
            Else
                ' For example, a highest value of 41 in the scope gives 42.
                funProximaDevRequisicao = Val(vtrDevReq!Proxima.Value) + 1
            End If

            ' Not reached when the query or Val throws; the Catch only shows the message, and the
            ' result stays 0.
            vtrDevReq.Close()

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Function


    '-----------------------------------------------------------------------------
    '   função - Procura Próxima DevRequisição Disponível
    '-----------------------------------------------------------------------------
    Public Function funProximaDevRequisicao2(ByVal pcdAlmoxarifado As Short, ByVal pdtMovimento As Date) As Double
        Dim vtrDevReq As DAORecordset
        Dim i As Double
        Dim X As Double
        ' As in funProximaDevNota2, index 0 is a placeholder and collected numbers begin at index
        ' 1.
        Dim VetorNrDoc(0) As String

        funProximaDevRequisicao2 = 0

        Try

            '------------------------------------------------------------------------------------
            '   se pegadores de requisição de estorno seja geral ou por ativo fixo,
            '   deve obter o próximo número a partir da tabela Movimento.
            '------------------------------------------------------------------------------------
            If glbinDevRequisicaoGeral Then
                glbSQL = "SELECT NrDocumento FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                '-----------------------------
                '   cdOperacao = 3 (DevReq)
                '-----------------------------
                glbSQL = glbSQL & " And cdOperacao = 3"
            Else
                glbSQL = "SELECT NrDocumento FROM Movimento"
                glbSQL = glbSQL & " WHERE cdAlmoxarifado = " & pcdAlmoxarifado
                '-----------------------------
                '   cdOperacao = 3 (DevReq)
                '-----------------------------
                glbSQL = glbSQL & " And cdOperacao = 3"
                ' pdtMovimento is a Date here, and only its four-digit year is compared with
                ' year(dtMovimento).
                glbSQL = glbSQL & " And year(dtMovimento) = " & Format6(pdtMovimento, "yyyy", 0, 0)
            End If

            '--------------------------------------------------------------------------------
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RcAutomatico, glbPlataforma, vtrDevReq) Then Exit Function
            '--------------------------------------------------------------------------------

            '----------------------------------
            '   tabela vazia em toda a empresa
            '----------------------------------
            If vtrDevReq.EOF Then
                ' No operation-3 rows in the scope, so numbering starts at 1.
                vtrDevReq.Close()
                funProximaDevRequisicao2 = 1
                Exit Function
            End If

            While Not vtrDevReq.EOF
                ReDim Preserve VetorNrDoc(UBound6(VetorNrDoc, 1) + 1)
                ' glbinPedidoGeral, not glbinDevRequisicaoGeral, decides whether the suffix is
                ' removed.
                If glbinPedidoGeral Then
                    VetorNrDoc(UBound6(VetorNrDoc, 1)) = vtrDevReq!nrDocumento.Value
                Else
                    If Len6(vtrDevReq!nrDocumento.Value) > 5 Then
                        ' For example, "41-2023" is stored as "41".
                        VetorNrDoc(UBound6(VetorNrDoc, 1)) = Left(vtrDevReq!nrDocumento.Value, Len6(vtrDevReq!nrDocumento.Value) - 5)
                    End If
                End If

                vtrDevReq.MoveNext()

            End While

            vtrDevReq.Close()

            ' Returns 1 when the loop added no slot beyond the placeholder at index 0.
            If UBound6(VetorNrDoc, 1) = 0 Then
                funProximaDevRequisicao2 = 1
                Exit Function
            End If

            i = 0
            ' i and X are Double, so larger document numbers fit here than in the Integer version
            ' funProximaDevNota2.
            For X = 1 To UBound6(VetorNrDoc, 1)
                If Val(VetorNrDoc(X)) > i Then
                    i = Val(VetorNrDoc(X))
                End If
            Next

            ' Next number is the highest value found plus one.
            funProximaDevRequisicao2 = i + 1

        Catch excecao As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

        End Try

    End Function

End Module

' Report-field formatting, closing of open forms and a set of single-row database lookups for the
' LC module. funFDCamposInternos reads the current row of a snapshot recordset held in
' glbMatrizSnapShot and hands back a display value through its ByRef argument. Most other
' functions follow one pattern: build SQL in the shared glbSQL, open it with supCreateRecordset
' against glbDatabase, glbDataBaseODBC and glbPlataforma, read the first row, close it, and return
' a default value when nothing is found. Any exception is shown through supSMsgBox, and the
' function then returns its default. Because glbSQL is overwritten on every lookup, a caller must
' not expect it to keep its own text across these calls.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFDLIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports [AS].Comum.modXLIB


Partial Public Module modLCLIB
	
    ''' <summary>
    ''' Computes derived fields for the snapshot row at parnrIndice. It returns 0 when a value was
    ''' produced, 99 when the result is blank, and 0 when an error message was shown. The parnrQuery
    ''' argument is not read here.
    ''' </summary>
    Public Function funFDCamposInternos(ByVal parnrIndice As Short, ByVal parnrQuery As Short, ByVal parnmCampo As String, ByRef parRetornoCampo As Object) As Short
        ' **********************************************************************
        '     Data........: 06/01/2001
        '     ObjetivoRet.: Função que retorna campos que necessitam de tratamentos,
        '                   indepente de SQL. Aqui é possível definir alinhamento,
        '                   formatação e campos que necessitam Cast
        '
        '     cdErro......: Diferente de zero
        '                   99 = Campo sem valor retornado
        ' **********************************************************************
        'Ajusta os campos (Trim, Case) para tabelas

        On Error GoTo trata_erro
        Dim strTipoPessoa, strCGCCPF, strMascara, strTemp As String
        Dim inTipoPessoa As Short
        strTipoPessoa = ""
        strCGCCPF = ""
        strMascara = ""
        strTemp = ""

        ' The single space marks "no value yet". A field name that no branch handles reaches the
        ' blank test at the end and yields 99.
        parRetornoCampo = " "


        ' Handles names ending in "Extenso", in any case. For example, "vlTotalExtenso" drops its
        ' last 7 characters, reads field "vlTotal", formats it as "0.00" and spells it out.
        ' Padding with seven spaces keeps Right well defined for names shorter than seven
        ' characters. Such names do not match any Select Case branch, so this result survives.
        If UCase(Right(Space(7) & (parnmCampo), 7)) = "EXTENSO" Then
            parRetornoCampo = modRotinas.glbGenericas.NumeroPorExtenso(CDec(Format6(CStr(glbMatrizSnapShot(parnrIndice).Fields(Left(parnmCampo, Len6(parnmCampo) - 7)).Value), "0.00", 0, 0)), True)
        End If

        'GESTÃO DE CONTRATOS
        Select Case UCase(parnmCampo)
            Case "NUMCGCCPF", "NRCGCCPF", "NRCPFCNPJ", "NRCNPJCPF"
                ' On EOF the function leaves with return value 0 and the placeholder " ". This
                ' differs from the 99 returned by the blank test below.
                If glbMatrizSnapShot(parnrIndice).EOF Then
                    Exit Function
                End If

                ' Each alias reads a different column. NRCPFCNPJ takes the person type from
                ' cdTpDocumento: "CPF" gives 1 and anything else gives 2. The other aliases take
                ' it from a text column.
                If UCase(parnmCampo) = "NRCPFCNPJ" Then
                    strCGCCPF = CStr(glbMatrizSnapShot(parnrIndice).Fields("nrCGCCPFSocioFormatado").Value)
                    ' With Option Strict Off, the field value is compared to "CPF" through late
                    ' binding.
                    inTipoPessoa = If(glbMatrizSnapShot(parnrIndice).Fields("cdTpDocumento").Value = "CPF", 1, 2)
                Else
                    If UCase(parnmCampo) = "NRCNPJCPF" Then
                        strCGCCPF = glbMatrizSnapShot(parnrIndice).Fields("ecvCNPJCPF").Value
                        ' Resume Next stops a missing tpPessoaR column from jumping to trata_erro.
                        ' The Err.Number test below then switches to the numeric column.
                        On Error Resume Next
                        strTipoPessoa = UCase(CStr(glbMatrizSnapShot(parnrIndice).Fields("tpPessoaR").Value))
                    Else
                        strCGCCPF = glbMatrizSnapShot(parnrIndice).Fields("ecvCGCCPF").Value
                        ' Same guard as above, applied to the tpPessoa column used by NUMCGCCPF
                        ' and NRCGCCPF.
                        On Error Resume Next
                        strTipoPessoa = UCase(CStr(glbMatrizSnapShot(parnrIndice).Fields("tpPessoa").Value))
                    End If

                    'Se não achou no Fornecedor, procura na pessoa fisica
                    If strTipoPessoa = "FÍSICA" Then
                        ' The text types map to codes 1 to 4. Only codes 1 and 2 are masked below,
                        ' so codes 3 and 4 return the document unchanged.
                        inTipoPessoa = 1
                    ElseIf strTipoPessoa = "JURÍDICA" Then
                        inTipoPessoa = 2
                    ElseIf strTipoPessoa = "FÍSICA-ESTRANGEIRO" Then
                        inTipoPessoa = 3
                    ElseIf strTipoPessoa = "INTERNACIONAL-EMPRESAS" Then
                        inTipoPessoa = 4
                    End If

                    ' A failed read of the text column means the record carries only the numeric
                    ' inPessoaFisicaJuridica. That value is used as the code directly.
                    If Err.Number > 0 Then
                        inTipoPessoa = glbMatrizSnapShot(parnrIndice).Fields("inPessoaFisicaJuridica").Value
                    End If

                    ' Restores the normal handler. Until this line, errors in the fallback read
                    ' are also skipped silently.
                    On Error GoTo trata_erro
                End If

                ' If inTipoPessoa was never set, it stays 0 and the raw document is returned.
                If inTipoPessoa = 1 Then
                    strCGCCPF = Format6(strCGCCPF, "00000000000", 0, 0)
                    ' Cuts an 11-digit value into 3.3.3-2 groups, for example 12345678901 becomes
                    ' 123.456.789-01.
                    strCGCCPF = Mid$(strCGCCPF, 1, 3) & "." & Mid$(strCGCCPF, 4, 3) & "." & Mid$(strCGCCPF, 7, 3) & "-" & Mid$(strCGCCPF, 10, 2)
                ElseIf inTipoPessoa = 2 Then
                    strCGCCPF = Format6(strCGCCPF, "00000000000000", 0, 0)
                    ' Cuts a 14-digit value into 2.3.3/4-2 groups, for example 12345678000195
                    ' becomes 12.345.678/0001-95.
                    strCGCCPF = Mid$(strCGCCPF, 1, 2) & "." & Mid$(strCGCCPF, 3, 3) & "." & Mid$(strCGCCPF, 6, 3) & "/" & Mid$(strCGCCPF, 9, 4) & "-" & Mid$(strCGCCPF, 13, 2)
                End If

                parRetornoCampo = strCGCCPF

            Case "CDORGAOFORMATADO"
                'Retorna Código Formatado do Órgão 
                strTemp = CStr(glbMatrizSnapShot(parnrIndice).Fields("cdOrgao").Value)
                ' The organ code is formatted with the mask stored in the same row.
                strMascara = CStr(glbMatrizSnapShot(parnrIndice).Fields("dsMascara").Value)

                parRetornoCampo = supEditaMascara(strTemp, strMascara)

            Case "CONTACORRENTE"
                ' The supplier code passes through CStr before CInt, so a non-numeric value raises
                ' an error and goes to trata_erro.
                parRetornoCampo = funContaCorrente(CInt(CStr(glbMatrizSnapShot(parnrIndice).Fields("cdfornecedor").Value)))

            Case "DSOBJETO"
                ' strCGCCPF is reused here as the SQL buffer. The process year and number come
                ' from the current snapshot row.
                strCGCCPF = "SELECT DSOBJETO FROM PROCESSOLICITATORIO"
                strCGCCPF = strCGCCPF & " WHERE DTANOPROCESSO = " & CStr(glbMatrizSnapShot(parnrIndice).Fields("DTANOPROCESSO").Value)
                strCGCCPF = strCGCCPF & " AND NRPROCESSO = " & CStr(glbMatrizSnapShot(parnrIndice).Fields("NRPROCESSO").Value)
                parRetornoCampo = supValorSQL(strCGCCPF, 0, glbDataBaseODBC, "DSOBJETO", "")

            Case "EMISSAO"
                ' Fills the issue field with the current date and time at the moment of the call.
                parRetornoCampo = CDate6(Now)

        End Select

        ' Any branch that left only spaces, including an unmatched field name, returns 99 to the
        ' caller.
        If Trim(parRetornoCampo) = "" Then
            funFDCamposInternos = 99
            Exit Function
        End If

        funFDCamposInternos = 0

        Exit Function

trata_erro:
        ' The error text is shown, and the function returns 0 because no other value was assigned.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        Exit Function

    End Function

    ''' <summary>
    ''' Closes every open form except the main MDI window and ApplicationForm. The user confirms
    ''' once before the first close. Returns 0 when the user declines and -1 when done.
    ''' </summary>
    Public Function funFechaTodosFormsLc() As Short

        Try
            Dim counter As Short
            Dim boolConfirmaFechar As Boolean = False
            Dim frmTmp As FormCollection = New FormCollection()

            frmTmp = System.Windows.Forms.Application.OpenForms

            ' The loop stops when two or fewer forms remain, matching the two protected windows.
            Do Until frmTmp.Count <= 2

                'Percorre o Forms aberto
                For counter = 0 To frmTmp.Count - 1
                    'Verifica se esta aberto form em comum entre os projeto
                    'Processo automático do LC, não pode fechar nenhuma das janelas
                    If (frmTmp(counter).Name.ToUpper <> "mdiPrincipal".ToUpper And frmTmp(counter).Name.ToUpper <> "ApplicationForm".ToUpper) Then
                        ' The confirmation appears only once, on the first closable form. After
                        ' that, every later form closes without asking.
                        If Not boolConfirmaFechar Then
                            If supFMsgBox("O procedimento de Reinicialização de Usuário exige o fechamento de todas as janelas abertas. Confirma o fechamento dessas janelas?", vbYesNo + vbQuestion, 0) <> Windows.Forms.DialogResult.Yes Then
                                funFechaTodosFormsLc = False
                                Exit Function
                            End If
                            boolConfirmaFechar = True
                        End If

                        For Each item As Object In frmTmp(counter).Controls
                            ' Turning off ClosingMessage on any SUButtonBar stops that form from
                            ' asking its own question while it closes.
                            If item.GetType.ToString().ToUpper().Equals("SUControls.SUButtonBar".ToUpper) Then
                                item.ClosingMessage = False
                            End If
                        Next

                        ' Pending messages are processed before Close.
                        DoEvents6()
                        frmTmp(counter).Close()
                        ' Closing a form changes OpenForms, so the scan restarts from index 0
                        ' through the outer Do loop.
                        Exit For

                    End If

                Next
            Loop
            frmTmp = Nothing
            funFechaTodosFormsLc = True

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns the funding-source code for a budget expense. It returns 0 when the query fails, no
    ''' row matches, or an error occurs.
    ''' </summary>
    Public Function funFonteDaDespesa(ByVal pdtAnoDespesa As String, ByVal pcdDespesa As String) As Integer
        'funFonteDaDespesa:
        ' **********************************************************************
        '     Data........: 13/10/2017
        '     ObjetivoRet.: Retorna o código de fonte de uma despesa
        ' **********************************************************************

        Dim rs As DAORecordset

        Try

            funFonteDaDespesa = 0
            ' Val turns non-numeric text into 0, so bad input runs a query that simply finds no
            ' row rather than failing.
            glbSQL = "SELECT cdFonteRecurso " _
                    & "FROM Despesa " _
                    & "where dtAno = " & Val(pdtAnoDespesa) _
                    & " and cdDespesa = " & Val(pcdDespesa)

            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.taDynaset, glbPlataforma, rs) Then Exit Function

            If rs.RecordCount > 0 Then
                funFonteDaDespesa = CInt(rs("cdFonteRecurso").Value)
            End If

            rs.Close()

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Runs ALTER TABLE to make the given column NOT NULL, with its type restated from pTipo.
    ''' </summary>
    Public Function funTiraAllowNullCampo(ByVal pTabela As String, pCampo As String, pTipo As String) As Boolean
        'funTiraAllowNullCampo:
        '     ObjetivoRet.: Retorna não validar nulidade

        funTiraAllowNullCampo = False

        glbSQL = "ALTER TABLE " & pTabela & " ALTER COLUMN " & pCampo & " " & pTipo & " NOT NULL"

        ' Not True is False, which equals 0 under Option Strict Off. So the function returns True
        ' only when supCreateRecordset reports success.
        If (Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.taSnapShot, glbPlataforma)) = 0 Then
            funTiraAllowNullCampo = True
        End If

    End Function

    ''' <summary>
    ''' Checks whether the supplier has a certificate valid on or after parData. When one is found
    ''' it returns -1, which is True stored in a Short, and otherwise 0.
    ''' </summary>
    Public Function funProcuraCertificado(ByVal parCdProponente As String, ByVal parData As String) As Short
        ' **********************************************************************
        '     Data........: 07/10/2016
        ' **********************************************************************

        Dim rsCertificado As DAORecordset

        Try
            funProcuraCertificado = 0
            glbSQL = "SELECT * FROM Certificado WHERE cdFornecedor = " & Val(parCdProponente)
            ' The date is written month-first between # delimiters, the Access/Jet date-literal
            ' form. A text that is not a date is formatted from "" instead.
            glbSQL = glbSQL & " AND dtValidade >= #" & Format6(If(IsDate(parData), parData, ""), "mm/dd/yyyy", 0, 0) & "#"
            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.taDynaset, glbPlataforma, rsCertificado) Then
                Exit Function
            End If
            'Se encontrou certificado para o Proponente
            If Not rsCertificado.EOF Then
                ' Only the existence of a row matters here. No certificate field is read.
                funProcuraCertificado = True
            End If
            rsCertificado.Close()
        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns the goods class description for a reduced class code, or "" when no row matches.
    ''' </summary>
    Public Function funProcuraClasseRedBens(ByVal parCodigo As String) As String
        'Rotina para procurar determinada classe reduzida de bens
        ' **********************************************************************
        '     Data........: 12/06/2003
        ' **********************************************************************
        Dim rs As DAORecordset

        Try

            funProcuraClasseRedBens = ""

            glbSQL = "SELECT dsClassificacao FROM Classificacao_Bens where cdClasseReduzido = " & Val(parCodigo)


            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.taDynaset, glbPlataforma, rs) Then Exit Function

            If Not rs.EOF Then
                funProcuraClasseRedBens = rs("dsClassificacao").Value
            End If

            rs.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Function
        End Try

    End Function
    Public Function funProcuraClasseRedObras(ByVal parCodigo As String) As String
        'Rotina para procurar determinada classe reduzida de Obras
        ' **********************************************************************
        '     Data........: 08/01/2019
        ' **********************************************************************
        Dim rs As DAORecordset

        Try

            ' Unlike the goods version, this default is a single space, so callers that test for
            ' "" see a match even when nothing was found.
            funProcuraClasseRedObras = " "

            glbSQL = "SELECT dsClassificacao FROM Classificacao_Obras where cdClasseReduzido = " & Val(parCodigo)


            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.taDynaset, glbPlataforma, rs) Then Exit Function

            If Not rs.EOF Then
                funProcuraClasseRedObras = rs("dsClassificacao").Value
            End If

            rs.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Builds a display line: the nature code, then the classification code masked with
    ''' glbMascClasseBens, then a space and the description.
    ''' </summary>
    Public Function funProcuraClassificacaoBens(ByVal parCodigo As String) As String
        'Rotina para procurar determinada classe reduzida de bens
        ' **********************************************************************
        '     Data........: 11/01/2019
        ' **********************************************************************
        Dim rs As DAORecordset

        Try

            funProcuraClassificacaoBens = ""

            glbSQL = "SELECT cdClassificacao, dsClassificacao, inNatureza FROM Classificacao_Bens"
            glbSQL = glbSQL & " WHERE cdClasseReduzido = " & Val(parCodigo)

            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.taDynaset, glbPlataforma, rs) Then Exit Function

            If Not rs.EOF Then

                ' glbSQL is reused as the text buffer, so it keeps the display line after this
                ' call. For example, nature "1", a masked code "01.02" and the description
                ' "Moveis" give "101.02 Moveis".
                glbSQL = rs("InNatureza").Value
                glbSQL = glbSQL & supEditaMascara(rs("cdClassificacao").Value, glbMascClasseBens)
                glbSQL = glbSQL & " " & rs("dsClassificacao").Value

                funProcuraClassificacaoBens = glbSQL
            End If

            rs.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Returns True when the process has at least one integration movement still marked
    ''' idAtualizacao = 0, meaning still being processed. In that case an AF must not be started.
    ''' </summary>
    Public Function funProcuraEmpenho(ByVal parAnoProcesso As String, ByVal parNrProcesso As String, ByVal parTpProcesso As Object, ByVal parTpModalidade As Object) As Boolean
        ' **********************************************************************
        '     Data........: 07/03/2002 - Retirado da biblioteca Intertemporal
        '                   Retirado as verificações de NrConvenio
        ' **********************************************************************
        Dim rsMovimentoIntegracao As DAORecordset
        Dim tpProcesso As Short

        Try

            'Calculando o tipo de processo pedido de empenho.
            funProcuraEmpenho = False
            'Pedidos de empenho
            tpProcesso = If(parTpProcesso < 4, parTpProcesso + 1, If(parTpModalidade = 8, 9, parTpModalidade + 4))

            glbSQL = "SELECT * FROM MovimentoIntegracaoPedidoLCCP"
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & Val(parAnoProcesso)
            glbSQL = glbSQL & " And nrProcesso = " & Val(parNrProcesso)
            glbSQL = glbSQL & " And idAtualizacao = 0"

            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.taDynaset, glbPlataforma, rsMovimentoIntegracao) Then Exit Function

            'Se encontrou pedido de empenho em processamento, não
            'pode permitir que seja feito o de AF
            If Not rsMovimentoIntegracao.EOF Then
                funProcuraEmpenho = True
            End If
            rsMovimentoIntegracao.Close()

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Like funProcuraEmpenho, but it counts only pending movements dated in years before
    ''' parExercicio. When any exist, it also loads them into pDados for display.
    ''' </summary>
    Public Function funProcuraEmpenho_ExercicioCorrente(ByVal parAnoProcesso As String, ByVal parNrProcesso As Object, ByVal parTpProcesso As Object, ByVal parTpModalidade As Object, parExercicio As String, ByVal pDados As clsContainer) As Boolean
        ' **********************************************************************
        '     Data........: 06/06/2017
        ' **********************************************************************
        Dim rsMovimentoIntegracao As DAORecordset

        Try

            'Calculando o tipo de processo pedido de empenho.
            funProcuraEmpenho_ExercicioCorrente = False
            'Pedidos de empenho

            If Not supCreateRecordset("SELECT CAST(NRPEDIDOEMPENHO AS VARCHAR(8)) + '/' + CAST(YEAR(DTMOVIMENTO) AS nvarchar(4)) 'Pedido de Empenho LC', " &
                                           " MOV.nrEmpenho as  'Empenho CP', " &
                                           " LEFT(CAST(MOV.cdfornecedor AS VARCHAR(8)) +' - ' +  CAST(F.NMFORNECEDOR AS VARCHAR(100)),35) Fornecedor," &
                                           " CASE IDTIPOLANCAMENTO WHEN 2 THEN 'Pedido de Anulação'" &
                                           " ELSE 'Pedido de Empenho' END 'Lançamento'" &
                                           " FROM MovimentoIntegracaoPedidoLCCP MOV INNER JOIN FORNECEDOR F" &
                                           "   ON MOV.cdFornecedor = F.cdFornecedor " &
                                           " WHERE dtAnoProcesso = " & Val(parAnoProcesso) &
                                           " AND nrProcesso = " & Val(parNrProcesso) &
                                           " AND idAtualizacao = 0" &
                                           " AND year(dtMovimento) < " & Val(parExercicio), False, glbDatabase, glbDataBaseODBC, TipoRecordset.taDynaset, glbPlataforma, rsMovimentoIntegracao) Then Exit Function

            'Se encontrou pedido de empenho em processamento, não
            'pode permitir que seja feito o de AF
            If Not rsMovimentoIntegracao.EOF Then
                funProcuraEmpenho_ExercicioCorrente = True

                ' pDados is filled only when rows exist. When nothing is found, it is left as the
                ' caller passed it.
                pDados.LoadFromRecordset(rsMovimentoIntegracao, False)
            End If

            rsMovimentoIntegracao.Close()

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function


    ''' <summary>
    ''' Same display-line logic as funProcuraClassificacaoBens, but it uses Classificacao_Obras and
    ''' glbMascClasseObras. glbSQL again ends up holding the result text.
    ''' </summary>
    Public Function funProcuraClassificacaoObras(ByVal parCodigo As String) As String
        'Rotina para procurar determinada classe reduzida de obras
        ' **********************************************************************
        '     Data........: 09/11/2018
        ' **********************************************************************
        Dim rs As DAORecordset

        Try
            funProcuraClassificacaoObras = ""

            glbSQL = "SELECT cdClassificacao, dsClassificacao, inNatureza FROM Classificacao_Obras"
            glbSQL = glbSQL & " WHERE cdClasseReduzido = " & Val(parCodigo)

            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.taDynaset, glbPlataforma, rs) Then Exit Function

            If Not rs.EOF Then

                glbSQL = rs("InNatureza").Value
                glbSQL = glbSQL & supEditaMascara(rs("cdClassificacao").Value, glbMascClasseObras)
                glbSQL = glbSQL & " " & rs("dsClassificacao").Value

                funProcuraClassificacaoObras = glbSQL
            End If

            rs.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Function


    ''' <summary>
    ''' Returns the contract expiry date as text, or "" when the contract is not found or the lookup
    ''' fails.
    ''' </summary>
    Public Function funProcuraDataExpiracao(ByVal pDtAnoContrato As String, ByVal pNrContrato As String) As String

        Dim rs As DAORecordset

        Try
            'Retorna Data de Expiração
            funProcuraDataExpiracao = ""

            ' The contract is identified by the year and number of its contractual instrument,
            ' each passed through Val.
            glbSQL = "SELECT dtExpiracao FROM Contrato WHERE "

            glbSQL = glbSQL & " dtAnoInstrumentoContratual = " & Val(pDtAnoContrato)
            glbSQL = glbSQL & " AND nrInstrumentoContratual = " & Val(pNrContrato)

            If Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, TipoRecordset.taDynaset, glbPlataforma, rs) Then Exit Function

            If Not rs.EOF Then
                ' The date value is converted implicitly to String by the function's return type.
                funProcuraDataExpiracao = rs("dtExpiracao").Value
            End If

            rs.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Function

End Module

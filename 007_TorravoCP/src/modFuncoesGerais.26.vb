' Gathers shared lookups: the balance of a contract or amendment over a month or the whole
' exercise, the validation and description of a funding source under state-specific code ranges,
' whether the supplementary travel document applies to a commitment, and whether a transfer
' already has movement for a UG or an organ. Several functions build SQL text by concatenation and
' read a single row through the VBLibrary/SULibrary recordset helpers. They return an empty
' string, zero or False when nothing is found. funParametroHabilitaDocumentoComplementarViagem
' relies on funRetornaTipoDespesaEmpenho to resolve the expense element, and both public transfer
' checks funnel into funBuscaMovimentoTransferencia. funFormat is a standalone formatter that maps
' a decimal onto a digit pattern.
Imports GARMETIX.Financeira.CP.Dominio
Imports System.Windows.Forms
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.RF.Aplicacao
Imports System.Data
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.FM.Aplicacao

Partial Module modFuncoesGerais

    ''' <summary>
    ''' Returns the current balance of a contract, or of one of its amendments when
    ''' parnrTermoAditivo is not blank. It queries the FC_Saldo_Contrato or FC_Saldo_Termo_Aditivo
    ''' table function over a date window inside the exercise glbExercicio. When the query fails or
    ''' returns no row, the result stays at the Decimal default of 0.
    ''' </summary>
    Public Function FugSaldoContrato(ByVal parCdUG As Short, ByVal pardtAnoContratoInicial As Short, ByVal parnrContratoInicial As String, ByVal parnrTermoAditivo As String, ByVal parDtMesMovimento As Short) As Decimal
        Dim Rst As VBLibrary.DAORecordset
        Dim strSql As String = ""
        Dim datInicioMesMovimento, datFimMesMovimento As Date

        ' Month 99 selects the whole exercise, from 1 January to 31 December of glbExercicio. Any
        ' other value, such as 3, runs from the first day of that month to the day returned by
        ' fugRetornaUltimoDiaMes.
        If parDtMesMovimento = 99 Then
            datInicioMesMovimento = CType("01/01/" & glbExercicio, Date)
            datFimMesMovimento = CType("31/12/" & glbExercicio, Date)
        Else
            datInicioMesMovimento = CType("01/" & parDtMesMovimento & "/" & glbExercicio, Date)
            datFimMesMovimento = fugRetornaUltimoDiaMes(datInicioMesMovimento)
        End If

        strSql = "SELECT COALESCE(vlSaldoAtual,0) vlSaldoAtual"

        ' The amendment number decides the source table function here, and the same blank test is
        ' repeated below to add the amendment filter, so both checks must stay in step.
        If Trim(parnrTermoAditivo) = "" Then
            strSql = strSql & " FROM FC_Saldo_Contrato(" & funSQLAjustaData(datInicioMesMovimento) & "," & funSQLAjustaData(datFimMesMovimento) & ")"
        Else
            strSql = strSql & " FROM FC_Saldo_Termo_Aditivo(" & funSQLAjustaData(datInicioMesMovimento) & "," & funSQLAjustaData(datFimMesMovimento) & ")"
        End If

        strSql = strSql & " WHERE cdUnidadeGestora = " & parCdUG
        strSql = strSql & " AND dtAnoContratoInicial = " & pardtAnoContratoInicial
        strSql = strSql & " AND nrContratoInicial = " & funSQLAjustaString(parnrContratoInicial)

        If Trim(parnrTermoAditivo) <> "" Then
            strSql = strSql & " AND nrTermoAditivo = " & funSQLAjustaString(parnrTermoAditivo)
        End If

        ' Only the first row is read; the balance is wrapped in COALESCE in the SQL, so a NULL
        ' balance arrives as 0.
        If supCreateRecordset(strSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuTypeRecordset.supDynaset, glbPlataforma, Rst) = enuReturn.supOK Then
            If Not Rst.EOF Then
                FugSaldoContrato = Rst.Field("vlSaldoAtual").Value
            End If
            Rst.Close()
        End If

    End Function

    ''' <summary>
    ''' Função utilizada para identificar se uma fonte de recurso existe e se a mesma é válida.
    ''' </summary>
    ''' <param name="parSomenteFontesAtivas">Quando preenchido como TRUE o sistema apresenta somente as fontes de recursos ativas.</param>
    ''' <param name="parFiltroSQL">Para filtros mais específicos como por exemplo por vigência da fonte de recurso.</param>
    ''' <returns>Retorna uma string com a descrição da fonte de recurso. Quando não encontra retorna uma string vazia.</returns>
    Public Function funBuscaFonteRecurso(ByVal parCdFonteRecurso As Integer, Optional ByVal parMensagem As Boolean = False, Optional ByVal parSomenteFontesAtivas As Boolean = False, Optional ByVal parExercicioVigente As Short = 0, Optional parFiltroSQL As String = "") As String
        Dim rst As DAORecordset

        ' The Finally closes the recordset on every exit, including the early Exit Function
        ' branches. rst starts as Nothing and is only set by supConsultaSQL, hence the
        ' null-conditional call.
        Try
            Dim strSql As String = "SELECT dsFonteRecurso, idSituacao FROM FonteRecurso "

            strSql = strSql & " WHERE cdFonteRecurso = " & parCdFonteRecurso

            ' With Audesp in use, only the funding codes allowed for the exercise can match. These
            ' are 1 to 7 and 91 to 97 up to 2017, and 1 to 8 and 91 to 98 from 2018. For SP from
            ' 2021, code 19 is also allowed. A code outside these ranges finds no row and is
            ' treated as not registered.
            If glbUsaAudesp Then
                If glbExercicio >= 2021 AndAlso glbUFPrefeitura = "SP" Then
                    strSql = strSql & " AND (cdFonteRecurso BETWEEN 1 AND 8 OR cdFonteRecurso BETWEEN 91 AND 98 OR cdFonteRecurso = 19) "
                Else
                    If glbExercicio >= 2018 Then
                        strSql = strSql & " AND (cdFonteRecurso BETWEEN 1 AND 8 OR cdFonteRecurso BETWEEN 91 AND 98 ) "
                    Else
                        strSql = strSql & " AND (cdFonteRecurso BETWEEN 1 AND 7 OR cdFonteRecurso BETWEEN 91 AND 97 ) "
                    End If
                End If

            End If

            If parExercicioVigente > 0 Then
                strSql = strSql & " AND Year(dtVigencia) = " & parExercicioVigente
            End If

            ' Every uppercase WHERE in the caller's filter becomes AND because the query already
            ' has its WHERE clause. For example, " WHERE dtVigencia IS NOT NULL" is appended as "
            ' AND dtVigencia IS NOT NULL".
            If Not String.IsNullOrWhiteSpace(parFiltroSQL) Then
                strSql &= parFiltroSQL.Replace("WHERE", "AND")
            End If

            If Not supConsultaSQL(strSql, 0, glbDataBaseCPODBC, rst) Then
                funBuscaFonteRecurso = ""
                Exit Function
            End If

            If rst.EOF Then
                If parMensagem Then
                    supSMsgBox("Fonte de recurso não cadastrada ou a mesma não é válida!", 48)
                End If
                funBuscaFonteRecurso = ""
                Exit Function
            End If

            ' idSituacao 0 counts as active; any other value rejects the source, but only when the
            ' caller asked for active sources only.
            If parSomenteFontesAtivas AndAlso rst.Field("idSituacao").Value <> 0 Then
                If parMensagem Then
                    supSMsgBox("Fonte de recurso inativa!", 48)
                End If
                funBuscaFonteRecurso = ""
                Exit Function
            End If

            funBuscaFonteRecurso = CStr(rst.Field("dsFonteRecurso").Value)
        Finally
            rst?.Close()
        End Try
    End Function

    ''' <summary>
    ''' Validates a funding source code through FonteRecursoServico and returns its description. The
    ''' state's code ranges apply only for SP and ES; other states accept any code the service
    ''' finds. When the service returns Nothing or the code falls outside the ranges, the result is
    ''' an empty string, and a warning is shown if parMensagem is set.
    ''' </summary>
    Public Function FunBuscaDescFonteRecurso(
        ByVal parCdFonteRecurso As Integer,
        ByVal parMensagem As Boolean,
        ByVal parFuncionalidade As enumEngrenagem) As String


        Dim svgFonteRecurso As New GARMETIX.Financeira.Aplicacao.FonteRecursoServico(False)
        Dim fonteRecursoViewModel As FonteRecursoViewModel
        Dim boExiste As Boolean = False

        fonteRecursoViewModel = DirectCast(svgFonteRecurso, IFonteRecursoServico).Obter(parCdFonteRecurso, glbDataBaseCPODBC)

        If Not fonteRecursoViewModel Is Nothing Then

            If glbUFPrefeitura = "SP" Then
                ' And and AndAlso bind tighter than OrElse, so code 19 is accepted only together
                ' with the duodecimo transfer functionality. The 2018 clause also holds for later
                ' years, so under SP in 2021 or later, codes 1 to 8 and 91 to 98 pass regardless
                ' of parFuncionalidade. Code 19 with any other functionality yields False.
                boExiste =
                    (glbExercicio >= 2021 AndAlso (parCdFonteRecurso >= 1 AndAlso parCdFonteRecurso <= 8 OrElse
                                        parCdFonteRecurso >= 91 AndAlso parCdFonteRecurso <= 98 OrElse
                                        parCdFonteRecurso = 19 And parFuncionalidade = enumEngrenagem.axiGastoDiretoTransferenciaDuodecimo)) OrElse
                    (glbExercicio >= 2018 AndAlso (parCdFonteRecurso >= 1 AndAlso parCdFonteRecurso <= 8 OrElse
                                        parCdFonteRecurso >= 91 AndAlso parCdFonteRecurso <= 98)) OrElse
                    (glbExercicio <= 2017 AndAlso (parCdFonteRecurso >= 1 AndAlso parCdFonteRecurso <= 7 OrElse
                                        parCdFonteRecurso >= 91 AndAlso parCdFonteRecurso <= 97))
            ElseIf glbUFPrefeitura = "ES" Then
                ' ES uses the same year ranges as SP but has no code 19 exception.
                boExiste =
                    (glbExercicio >= 2018 AndAlso (parCdFonteRecurso >= 1 AndAlso parCdFonteRecurso <= 8 OrElse
                                        parCdFonteRecurso >= 91 AndAlso parCdFonteRecurso <= 98)) OrElse
                    (glbExercicio <= 2017 AndAlso (parCdFonteRecurso >= 1 AndAlso parCdFonteRecurso <= 7 OrElse
                                        parCdFonteRecurso >= 91 AndAlso parCdFonteRecurso <= 97))
            Else
                boExiste = True

            End If
        End If

        If Not boExiste Then

            If parMensagem Then
                supSMsgBox("Fonte de recurso não cadastrada!", 48)
            End If
            FunBuscaDescFonteRecurso = ""

            Exit Function
        End If

        FunBuscaDescFonteRecurso = fonteRecursoViewModel.Descricao

    End Function

    ''' <summary>
    ''' Função utilizada para buscar o descritivo da fonte de recurso, independentemente da relação com a vigência, sendo útil em cadastros que utilizam fonte de recurso histórica.
    ''' </summary>
    ''' <returns>Retorna uma string com a descrição da fonte de recurso. Quando não encontra, retorna uma string vazia.</returns>
    Public Function FunBuscaDescFonteRecurso(ByVal parCdFonteRecurso As Integer,
        ByVal parMensagem As Boolean) As String

        Dim strDsFonteRecurso As String

        ' Reads from FONTERECURSO_TODA_SITUACAO with no range, situation or vigency filter, so
        ' historical codes still resolve. A blank result is taken as not found.
        strDsFonteRecurso =
                CStr(supValorSQL("SELECT dsFonteRecurso FROM FONTERECURSO_TODA_SITUACAO " &
                            " WHERE cdFonteRecurso = " & parCdFonteRecurso,
                            512, glbDatabaseMvtoODBC, "dsFonteRecurso", ""))

        If parMensagem AndAlso String.IsNullOrWhiteSpace(strDsFonteRecurso) Then
            supSMsgBox("Fonte de recurso não cadastrada!", 48)
        End If

        Return strDsFonteRecurso
    End Function

    Public Function FugAjustaStringSQL(ByVal parString As String) As String
        ' Strips single quotes, backslashes and double quotes (Chr(34)) instead of escaping them,
        ' so it's "ok" becomes its ok.
        FugAjustaStringSQL = Replace(Replace(Replace(parString, "'", ""), "\", ""), Chr(34), "")
    End Function

    ''' <summary>
    ''' Decides whether the supplementary travel document is enabled for a commitment. When the
    ''' caller passes 0 as the element type, the type is resolved and written back through the ByRef
    ''' parameter so the caller can reuse it. Daily allowances and fares depend only on their own
    ''' parameter flag. Any other element also needs a normal-category commitment with this number,
    ''' UG and year to exist.
    ''' </summary>
    Public Function funParametroHabilitaDocumentoComplementarViagem(parEmpenho As String, parUG As Short, parAnoEmpenho As Short, ByRef parCdTipoElemento As Short, Optional parTipoEmpenho As Short = 0) As Boolean
        ' The existence query is built up front but is only executed in the final branch.
        Dim strSQL As String = " SELECT 1 AS DADO FROM Empenho WHERE cdCatEmpenho = " & enumCategoriaEmpenho.empNormalEmpenho & " AND nrEmpenho = " & funSQLAjustaString_SQLSemConversao(parEmpenho)
        strSQL = strSQL & " AND cdUnidadeGestora = " & parUG
        strSQL = strSQL & " AND dtAnoEmissao = " & parAnoEmpenho

        'buscar o tipo de despesa
        If parCdTipoElemento = 0 Then
            parCdTipoElemento = funRetornaTipoDespesaEmpenho(parEmpenho, parAnoEmpenho, parUG, parTipoEmpenho)
        End If

        If parCdTipoElemento = enumtpElementoDespesa.Elem_14_Diarias Then
            Return glbidUtilizaDadosViagemDiarias = enuidUtilizaDadosViagemDiarias.enuUsaDadosViagemDiarias
        ElseIf parCdTipoElemento = enumtpElementoDespesa.Elem_33_PassagensBagagens Then
            Return glbidUtilizaDadosViagemPassagens = enuidUtilizaDadosViagemPassagens.enuUsaDadosViagemPassagem
        Else
            ' The non-short-circuit And runs the existence query even when the advance-travel
            ' parameter is off.
            Return supExisteSQL(strSQL, 512, glbDatabaseMvtoODBC) And glbidUtilizaDadosViagemAdiantamentoViagem = enuidUtilizaDadosViagemAdiantamentoViagem.enuUsaDadosViagemAdiantamentoViagem
        End If
    End Function

    ''' <summary>
    ''' Returns the expense element level of a commitment when it is daily allowances or fares,
    ''' otherwise the category value chosen by the CASE. The result is 0 when no row matches or the
    ''' recordset cannot be opened. It is also 0 after an exception, which is shown in a message
    ''' box.
    ''' </summary>
    Private Function funRetornaTipoDespesaEmpenho(ByVal parEmpenho As String, ByVal parAnoEmpenho As Short, ByVal parUG As Short, Optional parTipoEmpenho As Short = -1) As Short

        Dim strSQL As String = ""

        Try
            ' Reserve commitments, and commitments from years before the exercise, take their
            ' nature of expense from idNaturezaDespesaRestos in the PPA database named by
            ' glbPrefixoPPA. Current-year commitments go through the Despesa row joined by UG and
            ' cdDespesa instead.
            If parTipoEmpenho = enumCategoriaEmpenho.empReservaEmpenho Or parAnoEmpenho < glbExercicio Then
                strSQL = ""
                strSQL = strSQL & " SELECT  "
                strSQL = strSQL & "     CASE "
                ' The CASE returns the level-4 nature when it is one of the two travel elements,
                ' otherwise the category under its WHEN test. The inner WHERE keeps only rows
                ' where a travel element or a normal commitment applies.
                strSQL = strSQL & "        WHEN NIVEL IN (" & enumtpElementoDespesa.Elem_14_Diarias & "," & enumtpElementoDespesa.Elem_33_PassagensBagagens & ") THEN NIVEL "
                strSQL = strSQL & "        WHEN CDCATEMPENHO = 2 THEN CDCATEMPENHO "
                strSQL = strSQL & "     END VALOR  "
                strSQL = strSQL & " FROM  "
                strSQL = strSQL & " ( "

                strSQL = strSQL & "  SELECT e.nrEmpenho, "
                strSQL = strSQL & "        Despesa.cdNaturezaDespesa, "
                strSQL = strSQL & "        e.CDCATEMPENHO, "
                strSQL = strSQL & "        " & glbPrefixoPPA & "PPA.dbo.Funretornanivelidnatdespesa (Despesa.idNaturezaDespesa, 4) Nivel "
                strSQL = strSQL & "  FROM   EMPENHO E "
                strSQL = strSQL & "        INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa Despesa "
                strSQL = strSQL & "              ON E.idNaturezaDespesaRestos = Despesa.IdNaturezaDespesa "
                strSQL = strSQL & "  WHERE E.cdUnidadeGestora = " & parUG
                strSQL = strSQL & "        AND E.dtAnoEmissao = " & parAnoEmpenho
                strSQL = strSQL & "        AND ( " & glbPrefixoPPA & "PPA.dbo.Funretornanivelidnatdespesa (Despesa.idNaturezaDespesa, 4) IN (" & enumtpElementoDespesa.Elem_14_Diarias & "," & enumtpElementoDespesa.Elem_33_PassagensBagagens & " ) "
                strSQL = strSQL & "        OR " & glbPrefixoPPA & "PPA.dbo.Funretornanivelidnatdespesa (Despesa.idNaturezaDespesa, 4) NOT IN ( " & enumtpElementoDespesa.Elem_14_Diarias & "," & enumtpElementoDespesa.Elem_33_PassagensBagagens & ") AND E.cdCatEmpenho = " & enumCategoriaEmpenho.empNormalEmpenho & " ) "
                strSQL = strSQL & " ) DADOS "
                ' The commitment number is quoted here by doubling single quotes rather than
                ' through funSQLAjustaString_SQLSemConversao.
                strSQL = strSQL & " WHERE NREMPENHO = '" & Replace(parEmpenho, "'", "''") & "' "
            Else
                strSQL = ""
                strSQL = strSQL & " SELECT  "
                strSQL = strSQL & "  CASE  "
                strSQL = strSQL & "     WHEN NIVEL IN (" & enumtpElementoDespesa.Elem_14_Diarias & "," & enumtpElementoDespesa.Elem_33_PassagensBagagens & ") THEN NIVEL "
                strSQL = strSQL & "     WHEN CDCATEMPENHO = " & enumCategoriaEmpenho.empNormalEmpenho & " THEN CDCATEMPENHO  "
                strSQL = strSQL & "  END VALOR "
                strSQL = strSQL & " FROM   "
                strSQL = strSQL & " ( "
                strSQL = strSQL & "  SELECT DISTINCT  "
                strSQL = strSQL & "     Empenho.nrEmpenho, "
                strSQL = strSQL & "     Empenho.dtAnoEmissao, "
                strSQL = strSQL & "     Empenho.cdCatEmpenho, "
                strSQL = strSQL & "     despesa.cdCategoriaNivel4 Nivel "
                strSQL = strSQL & "  FROM Empenho "
                strSQL = strSQL & "  INNER JOIN despesa ON Empenho.cdUnidadeGestora = Despesa.cdUnidadeGestora AND Empenho.cdDespesa = Despesa.cdDespesa "
                strSQL = strSQL & "  WHERE  Empenho.cdUnidadeGestora = " & parUG
                strSQL = strSQL & "  AND Empenho.dtAnoEmissao = " & parAnoEmpenho
                strSQL = strSQL & "  AND ( " & glbPrefixoPPA & "PPA.dbo.Funretornanivelidnatdespesa (Despesa.idNaturezaDespesa, 4) IN (" & enumtpElementoDespesa.Elem_14_Diarias & "," & enumtpElementoDespesa.Elem_33_PassagensBagagens & ") "
                strSQL = strSQL & "  OR " & glbPrefixoPPA & "PPA.dbo.Funretornanivelidnatdespesa (Despesa.idNaturezaDespesa, 4) NOT IN (" & enumtpElementoDespesa.Elem_14_Diarias & "," & enumtpElementoDespesa.Elem_33_PassagensBagagens & ") AND Empenho.cdCatEmpenho = " & enumCategoriaEmpenho.empNormalEmpenho & " )  "
                strSQL = strSQL & " )Dados "
                strSQL = strSQL & " Where nrEmpenho = '" & Replace(parEmpenho, "'", "''") & "' "
            End If

            ' This supCreateRecordset call passes no recordset argument; the row is read from
            ' glbSnapShot, which is closed afterwards.
            If supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, enuTypeRecordset.supDynaset, glbPlataforma) = enuReturn.supOK Then
                If Not glbSnapShot.EOF Then
                    funRetornaTipoDespesaEmpenho = CShort(glbSnapShot.Field("Valor").Value)
                Else
                    funRetornaTipoDespesaEmpenho = 0
                End If
                glbSnapShot.Close()
            End If
        Catch Ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    'Esta função verifica se o orgao possui movimento
    Private Function funBuscaMovimentoTransferencia(ByVal paridTransferencia As Integer, ByVal parcdOrgaoOuUGOrigem As Integer) As Boolean
        ' Returns True when at least one MovimentoTransferencia row links the transfer to the
        ' given UG, and TOP 1 stops at the first match. If Exec fails, the function falls through
        ' to the Boolean default False.
        Dim objRs As New RecordSetFinanceira

        Dim strSQL As String = Nothing

        strSQL &= "  SELECT TOP 1 1"
        strSQL &= "  FROM    MovimentoTransferencia MT"
        strSQL &= "  WHERE   MT.cdUnidadeGestora = "
        strSQL &= parcdOrgaoOuUGOrigem
        strSQL &= "          AND MT.idTransferenciaFinanceiraFR = " & paridTransferencia


        objRs.setSQL(strSQL, enuBancoFinanceira.Financeira)

        If objRs.Exec Then
            Return (objRs.RecordCount > 0)
        End If
    End Function

    ''' <summary>
    ''' Esta função verifica se o orgao possui movimento
    ''' </summary>
    Public Function fugExisteProgramacaoTransfOrgao(ByVal paridTransferencia As Integer, ByVal parcdOrgaoOrigem As Integer) As Boolean
        'Buscar a UG principal do orgão
        Return funBuscaMovimentoTransferencia(paridTransferencia, fugRetornaUGOrgao(CShort(parcdOrgaoOrigem), 0))
    End Function

    ''' <summary>
    ''' Esta função verifica se a UG possui movimento
    ''' </summary>
    Public Function fugExisteProgramacaoTransfUG(ByVal paridTransferencia As Integer, ByVal parcdUgOrigem As Integer) As Boolean
        ' Passes the UG code straight through, while the organ variant first maps the organ to a
        ' UG. The organ variant's CShort throws OverflowException for organ codes above 32767.
        Return funBuscaMovimentoTransferencia(paridTransferencia, parcdUgOrigem)
    End Function


    ''' <summary>
    ''' Função que formata um decimal em uma string em vários formatos.
    ''' </summary>
    ''' <param name="parValor">Valor a ser formatado</param>
    ''' <param name="parFormato">ex: "###.###.###,##" ou "###,###,###.##"</param>
    ''' <returns>String com o valor formatado</returns>
    Public Function funFormat(ByVal parValor As Decimal, ByVal parFormato As String) As String
        Dim intPosComa As Short
        Dim strValor As String = ""
        Dim strResultado As String = ""
        Dim i, j As Short
        Dim boNegativo As Boolean = False
        ' The sign is removed before formatting and added back at the end, so the pattern only has
        ' to describe digits.
        If parValor < 0 Then
            boNegativo = True
            parValor = parValor * -1
        End If
        ' The number of decimals is the count of pattern characters after the first comma. Mid
        ' takes length minus comma position characters, so for "###.###.###,##" the comma sits at
        ' 12 of 14, giving 2 decimals.
        intPosComa = InStr(1, parFormato, ",")
        If intPosComa > 0 Then intPosComa = VB6Methods.Len6(Mid(parFormato, intPosComa, VB6Methods.Len6(parFormato) - intPosComa))

        ' Formats with that fixed number of decimals and no grouping; the trailing 0 guarantees at
        ' least one integer digit.
        strValor = VB6Methods.Format6(parValor, "##############0" & If(intPosComa > 0, "." & VB6Methods.String6(intPosComa, "0"), ""), 0, 0)

        strResultado = ""
        j = VB6Methods.Len6(parFormato)
        ' Walks the value and the pattern from the right. A pattern comma replaces whatever
        ' separator the value has at that position. A pattern dot inserts a dot and still consumes
        ' the current digit, so j moves two places. Tracing 1234.5 with "###.###.###,##": 1234.50
        ' builds 0, 50, ,50, 4,50, 34,50, 234,50 and finally 1.234,50.
        For i = VB6Methods.Len6(strValor) To 1 Step -1
            If Mid(parFormato, j, 1) = "." Then
                strResultado = "." & strResultado
                j -= 1
                strResultado = Mid(strValor, i, 1) & strResultado
            ElseIf Mid(parFormato, j, 1) = "," Then
                strResultado = "," & strResultado
            Else
                strResultado = Mid(strValor, i, 1) & strResultado
            End If

            j -= 1
            ' The loop ends once the pattern is exhausted, so value digits to the left of the
            ' pattern's first character are not emitted.
            If j = 0 Then Exit For
        Next

        If boNegativo Then
            strResultado = "-" & strResultado
        End If

        Return strResultado
    End Function

End Module

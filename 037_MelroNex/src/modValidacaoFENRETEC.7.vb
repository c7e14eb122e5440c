' Builds a plain-text validation report of accounting data by writing lines to the status log
' through sugGravaLogStatusRel. Each validation routine runs a query whose rows are the problems
' found. It writes a section header only when the first row arrives and pads each field into
' fixed-width columns. It writes a closing footer only if the header was printed. The routines
' share module-level state (locPrimeiraCritica, locImprimiuCabecalho, locLinha, locCampo, glbSQL
' and the recordsets), so they must run one after another. Any runtime error jumps to the
' routine's leave label, where it is handed to glbObjLogErros.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports Torravo.CP
Imports System.Data.SqlClient


Partial Module modValidacaoFENRETEC

    ''' <summary>
    ''' Writes the opening block for the supplier-type check and sets locImprimiuCabecalho to -1 (VB
    ''' True), so later footer logic treats the section as started. The column caption is preceded
    ''' by a blank line.
    ''' </summary>
    Private Sub ImprimeCabecalhoValidacoesLancamentoContabilParteB()

        locImprimiuCabecalho = -1

        sugGravaLogStatusRel("", False)
        sugGravaLogStatusRel("====================================================================================================================================", False)
        sugGravaLogStatusRel("Início: Criticando Lançamentos Contábeis - Tipo Fornecedor ...", False)
        sugGravaLogStatusRel("Exercício: " & CStr(glbExercicio) & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
        sugGravaLogStatusRel("", False)
        locLinha = String6(10, "-") & "  Crítica dos Lançamentos Contábeis com inconformidade em relação a informações de Fornecedor (Tipo e CNPJ/CPF válidos)  " & String6(10, "-")

        sugGravaLogStatusRel(locLinha, False)
        sugGravaLogStatusRel("", False)
        locLinha = "  UG    Sequência       Credor  Descrição "
        sugGravaLogStatusRel("", False)
        sugGravaLogStatusRel(locLinha, False)

    End Sub


    ''' <summary>
    ''' Same opening block as the supplier version, for the funding-source check. It also sets
    ''' locImprimiuCabecalho to -1.
    ''' </summary>
    Private Sub ImprimeCabecalhoValidacoesLancamentoContabilFonteRec()

        locImprimiuCabecalho = -1

        sugGravaLogStatusRel("", False)
        sugGravaLogStatusRel("====================================================================================================================================", False)
        sugGravaLogStatusRel("Início: Criticando Lançamentos Contábeis - Fonte de Recurso ...", False)
        sugGravaLogStatusRel("Exercício: " & CStr(glbExercicio) & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
        sugGravaLogStatusRel("", False)
        locLinha = String6(10, "-") & "  Crítica dos Lançamentos Contábeis com inconformidade em relação a informações de Fonte de Recurso  " & String6(10, "-")

        sugGravaLogStatusRel(locLinha, False)
        sugGravaLogStatusRel("", False)
        locLinha = "Fonte de Recurso                Descrição "
        sugGravaLogStatusRel("", False)
        sugGravaLogStatusRel(locLinha, False)

    End Sub

    ''' <summary>
    ''' Reports every grouped payment movement of type 445 in the chosen months and year whose
    ''' account's accounting level falls outside the excluded prefixes. Every returned row is
    ''' printed as an invalid payment, so the query alone decides what counts as a problem.
    ''' </summary>
    Private Sub ValidaDesembolso()

        On Error GoTo leave

        ' Uses VB6-style flags, where -1 is True and 0 is False. locPrimeiraCritica controls the
        ' one-time header and locImprimiuCabecalho controls the footer.
        locPrimeiraCritica = -1
        locImprimiuCabecalho = 0

        glbSQL = "SELECT cdOrgao As Orgao, cdUnidade As Unidade, Movimento.dtAnoEmissao,"
        glbSQL = glbSQL & "Movimento.nrEmpenho, Movimento.cdUnidadeGestora, dtMovimento,"
        glbSQL = glbSQL & "Movimento.nrSequenciaSubempenho, Movimento.cdContaContabil As Conta, idContaOriginalTC,"
        ' The sum is taken per commitment, sub-commitment, date, account and level because of the
        ' GROUP BY below. Partial movements on the same day and account therefore appear as one
        ' line.
        glbSQL = glbSQL & "SUM(vlMovimento) As Valor, QueryContaContabilAnalitica.cdNivelContabil As NivelContabil"
        glbSQL = glbSQL & " From Movimento, QueryContaContabilAnalitica, QueryDespesaDespesaSecundaria"
        glbSQL = glbSQL & " WHERE Movimento.cdUnidadeGestora = QueryDespesaDespesaSecundaria.cdUnidadeGestora"
        glbSQL = glbSQL & " AND Movimento.cdDespesa = QueryDespesaDespesaSecundaria.cdDespesa"
        glbSQL = glbSQL & " AND MONTH(Movimento.dtMovimento) BETWEEN " & glbMesInicial & " AND " & glbMesFinal
        glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = " & glbExercicio
        glbSQL = glbSQL & " AND Movimento.cdContaContabil = QueryContaContabilAnalitica.cdContaContabil"
        glbSQL = glbSQL & " AND Movimento.cdTipoMovimento = 445"
        glbSQL = glbSQL & " AND vlMovimento > 0 "
        glbSQL = glbSQL & " AND NOT (left(REPLACE(cdNivelContabil,'.',''),3) IN(111, 112, 114, 211) "
        glbSQL = glbSQL & "     OR left(REPLACE(cdNivelContabil,'.',''),4) = 1212)"
        glbSQL = glbSQL & " AND idSistemaConta <> 1 "
        glbSQL = glbSQL & " GROUP BY cdOrgao, cdUnidade, dtAnoEmissao, Movimento.nrEmpenho, Movimento.cdUnidadeGestora, dtMovimento , Movimento.nrSequenciaSubempenho, Movimento.cdContaContabil, QueryContaContabilAnalitica.cdNivelContabil, idContaOriginalTC"
        glbSQL = glbSQL & " ORDER BY dtMovimento, Movimento.dtAnoEmissao, Movimento.nrEmpenho"

        ' If the recordset cannot be created, the routine returns at once with nothing written.
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.DoTipoWxPSnapshot, glbPlataforma, snpMovimento) Then Exit Sub

        Do While Not snpMovimento.EOF

            ' ReDim clears locCampo on every row. Field 3 is therefore empty for a row whose
            ' sub-commitment is 0 instead of keeping the previous row's value.
            ReDim locCampo(8)

            ' The header is written only before the first reported row, so a clean result produces
            ' no section at all.
            If locPrimeiraCritica Then
                locImprimiuCabecalho = -1

                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel("====================================================================================================================================", False)
                sugGravaLogStatusRel("Início: Criticando Movimento de Desembolso ...", False)
                sugGravaLogStatusRel("Exercício: " & CStr(glbExercicio) & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
                sugGravaLogStatusRel("", False)

                locLinha = " UG  Empenho  Sub  Data Pagto               Valor    Conta    Nível"

                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel(locLinha, False)
            End If

            ' Right-pads the management unit to 5 characters; for example, "101" becomes "101  ".
            ' Longer values pass through untruncated, so wider values push the later columns to
            ' the right.
            locCampo(1) = If(Len6(snpMovimento.Item("cdUnidadeGestora").Value) < 5, snpMovimento.Item("cdUnidadeGestora").Value & String6(5 - Len6(snpMovimento.Item("cdUnidadeGestora").Value), " "), snpMovimento.Item("cdUnidadeGestora").Value)
            locCampo(2) = If(Len6(snpMovimento.Item("nrEmpenho").Value) < 9, snpMovimento.Item("nrEmpenho").Value & String6(9 - Len6(snpMovimento.Item("nrEmpenho").Value), " "), snpMovimento.Item("nrEmpenho").Value)

            If snpMovimento.Item("nrSequenciaSubEmpenho").Value > 0 Then
                locCampo(3) = If(Len6(snpMovimento.Item("nrSequenciaSubEmpenho").Value) < 5, snpMovimento.Item("nrSequenciaSubEmpenho").Value & String6(5 - Len6(snpMovimento.Item("nrSequenciaSubEmpenho").Value), " "), snpMovimento.Item("nrSequenciaSubEmpenho").Value)
            End If

            ' The date is shown day-first. The amount uses grouped thousands with two decimals, so
            ' a value like 1234.5 gets two decimal places.
            locCampo(4) = Format6(snpMovimento.Item("dtMovimento").Value, "DD/MM/YYYY", 0, 0)
            locCampo(5) = Format6(snpMovimento.Item("Valor").Value, "####,###,###,##0.00", 0, 0)

            locCampo(6) = If(Len6(snpMovimento.Item("conta").Value) < 6, snpMovimento.Item("conta").Value & String6(6 - Len6(snpMovimento.Item("conta").Value), " "), snpMovimento.Item("conta").Value)

            ' The accounting level is padded to 16 characters so the fixed error text starts in
            ' the same column.
            locCampo(7) = If(Len6(snpMovimento.Item("NivelContabil").Value) < 16, snpMovimento.Item("NivelContabil").Value & String6(16 - Len6(snpMovimento.Item("NivelContabil").Value), " "), snpMovimento.Item("NivelContabil").Value)

            locCampo(8) = "DESEMBOLSO EM CONTA COM NÍVEL CONTÁBIL INVÁLIDO"

            ' Only the date and the amount are separated by an explicit space. The other columns
            ' rely on their own padding for spacing.
            locLinha = locCampo(1) & locCampo(2) & locCampo(3) & locCampo(4) & " " & locCampo(5) & locCampo(6) & locCampo(7) & locCampo(8)

            sugGravaLogStatusRel(locLinha, False)
            ' Clearing the flag after the first row stops the header from repeating.
            locPrimeiraCritica = 0
            snpMovimento.MoveNext()
        Loop

        snpMovimento.Close()

        ' The footer appears only when the header was printed, that is, when at least one row was
        ' reported.
        If locImprimiuCabecalho Then
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("Fim: Criticando Movimento de Desembolso ...", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
        End If

' Reached both after normal completion and after an error. Err.Number is nonzero only in the error
' case.
leave:

        If Err.Number Then
            glbObjLogErros.registraLogErros(Err.Number, Err.Description, "ValidaDesembolso")
            ' After recording the error, the global logger reference is set to Nothing.
            glbObjLogErros = Nothing
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Collects each distinct pair of local source code and TCE source code used by expenses or
    ''' revenues. For each pair, it looks up the TCE code in SC_FonteRecurso on the TC database and
    ''' lists the local sources whose TCE code is not found there.
    ''' </summary>
    Private Sub VerificaFonteTCE()

        On Error GoTo leave

        locPrimeiraCritica = -1
        locImprimiuCabecalho = 0

        glbSQL = "SELECT distinct Despesa.cdFonteRecurso, cdFonteRecursoTC"
        glbSQL = glbSQL & " FROM Despesa, QueryFonteRecurso "
        glbSQL = glbSQL & " WHERE Despesa.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso"
        glbSQL = glbSQL & " UNION SELECT distinct Receita.cdFonteRecurso, cdFonteRecursoTC"
        glbSQL = glbSQL & " FROM Receita, QueryFonteRecurso "
        glbSQL = glbSQL & " WHERE Receita.cdFonteRecurso = QueryFonteRecurso.cdFonteRecurso"
        ' In a UNION the ORDER BY applies to the combined result and names the column of the first
        ' SELECT.
        glbSQL = glbSQL & " ORDER BY Despesa.cdFonteRecurso"

        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.DoTipoWxPSnapshot, glbPlataforma, snpTabela) Then Exit Sub

        Do While Not snpTabela.EOF

            glbSQL = "SELECT cdFonteRecurso FROM SC_FonteRecurso"
            ' The TCE code is inserted into the SQL text without quotes, so the query compares it
            ' as a number.
            glbSQL = glbSQL & " WHERE cdFonteRecurso = " & snpTabela.Item("cdFonteRecursoTC").Value

            ' No target recordset is passed, so the result is read from glbSnapShot. On failure
            ' the routine exits mid-loop without writing the footer.
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseTCODBC, TipoRecordset.DoTipoWxPSnapshot, glbPlataforma) Then Exit Sub

            ' An empty result means the TCE code has no match, which is the case that gets
            ' reported.
            If glbSnapShot.EOF Then

                ' glbSnapShot is closed in both branches before the next outer row, so each lookup
                ' starts from a closed snapshot.
                glbSnapShot.Close()

                ReDim locCampo(1)

                If locPrimeiraCritica Then
                    locImprimiuCabecalho = -1

                    sugGravaLogStatusRel("", False)
                    sugGravaLogStatusRel("====================================================================================================================================", False)
                    sugGravaLogStatusRel("Início: Verificando Fontes de Recursos TCE ...", False)
                    sugGravaLogStatusRel("Exercício: " & CStr(glbExercicio) & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
                    sugGravaLogStatusRel("", False)

                    locLinha = "             Relação de Fontes de Recursos sem Relacionamento com a Fonte de Recurso do TCE"

                    sugGravaLogStatusRel(locLinha, False)
                    sugGravaLogStatusRel("", False)

                End If

                ' Pads the local source code to 4 characters; for example, "12" becomes "12  ". It
                ' is the only column on the line.
                locCampo(1) = If(Len6(snpTabela.Item("cdFonteRecurso").Value) < 4, snpTabela.Item("cdFonteRecurso").Value & String6(4 - Len6(snpTabela.Item("cdFonteRecurso").Value), " "), snpTabela.Item("cdFonteRecurso").Value)

                locLinha = CStr(locCampo(1))

                sugGravaLogStatusRel(locLinha, False)
                locPrimeiraCritica = 0

            Else
                glbSnapShot.Close()
            End If
            snpTabela.MoveNext()
        Loop

        snpTabela.Close()

        If locImprimiuCabecalho Then
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("Fim: Verificando Fontes de Recursos TCE ...", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
        End If

leave:

        If Err.Number Then
            glbObjLogErros.registraLogErros(Err.Number, Err.Description, "VerificaFonteTCE")
            glbObjLogErros = Nothing
            Err.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Runs only when glbidUtilizaAplicacao equals Sim. It lists each CodigoAplicacao row whose
    ''' cdDetalhamentoTC has no match in SC_Detalhamento, in the database named by glbPrefixoSql,
    ''' "CPI" and the exercise year.
    ''' </summary>
    Private Sub ValidaDetalhamentoFonteRecurso()

        On Error GoTo leave

        locPrimeiraCritica = -1
        ' locPrimeiraCriticaFonte controls a sub-heading that is written once, after the main
        ' header.
        locPrimeiraCriticaFonte = -1
        locPrimeiraCriticaDespesa = -1
        locPrimeiraCriticaReceita = -1
        locImprimiuCabecalho = 0

        Dim NomeAplicacao As String = ""

        locLinha = String6(132, " ")

        ' When applications are not in use, the routine returns before any query or output.
        If glbidUtilizaAplicacao <> GARMETIX.Financeira.Dominio.enuidAplicacao.Sim Then
            Exit Sub
        End If

        glbSQL = "SELECT * FROM CodigoAplicacao "
        glbSQL = glbSQL & "  WHERE NOT EXISTS ( SELECT 1 "
        ' The database name is built at run time, so the lookup targets a different database for
        ' each exercise year.
        glbSQL = glbSQL & "                       FROM " & glbPrefixoSql & "CPI" & glbExercicio & ".dbo.SC_Detalhamento A"
        glbSQL = glbSQL & "                      WHERE A.cdDetalhamento = CodigoAplicacao.cdDetalhamentoTC) "
        glbSQL = glbSQL & " ORDER BY cdAplicacao"

        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseMvtoODBC, TipoRecordset.DoTipoWxPSnapshot, glbPlataforma, snpTabela) Then Exit Sub

        Do While Not snpTabela.EOF

            ReDim locCampo(2)

            If locPrimeiraCritica Then
                locImprimiuCabecalho = -1

                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel("====================================================================================================================================", False)
                sugGravaLogStatusRel("Início: Verificando Detalhamento Fontes de Recursos TCE ...", False)
                sugGravaLogStatusRel("Exercício: " & CStr(glbExercicio) & " - Período: " & glbNmMesInicial & " a " & glbNmMesFinal, False)
                sugGravaLogStatusRel("", False)

            End If

            locPrimeiraCritica = 0

            ' The sub-heading and its column captions follow the main header exactly once, on the
            ' first reported row.
            If locPrimeiraCriticaFonte Then
                locPrimeiraCriticaFonte = 0

                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel("    Não foram efetuados os relacionamentos dos Detalhamentos da Fonte de Recursos com Detalhamento do TCE", False)
                locLinha = "    Código         Descrição"
                sugGravaLogStatusRel("", False)
                sugGravaLogStatusRel(locLinha, False)

            End If

            ' Cuts the name to 50 characters; for example, a 12-character name then gets 38 spaces
            ' of padding. This keeps the description column exactly 50 wide.
            NomeAplicacao = Left(CStr(snpTabela.Item("nmAplicacao").Value), 50)

            ' The application code is padded to 10 characters, and the line is then indented by 9
            ' spaces under the "Código" caption.
            locCampo(1) = If(Len6(snpTabela.Item("cdAplicacao").Value) < 10, snpTabela.Item("cdAplicacao").Value & String6(10 - Len6(snpTabela.Item("cdAplicacao").Value), " "), snpTabela.Item("cdAplicacao").Value)
            locCampo(2) = If(Len6(NomeAplicacao) < 50, NomeAplicacao & String6(50 - Len6(NomeAplicacao), " "), NomeAplicacao)

            locLinha = "         " & locCampo(1) & locCampo(2)

            sugGravaLogStatusRel(locLinha, False)
            locPrimeiraCritica = 0

            snpTabela.MoveNext()
        Loop

        snpTabela.Close()

        ' The footer appears only if at least one unmatched application row was printed.
        If locImprimiuCabecalho Then
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel("Fim: Verificando Detalhamento Fontes de Recursos TCE ...", False)
            sugGravaLogStatusRel("====================================================================================================================================", False)
        End If

leave:

        ' The error is logged under this routine's name, and the logger reference is then cleared
        ' as in the other routines.
        If Err.Number Then
            glbObjLogErros.registraLogErros(Err.Number, Err.Description, "ValidaDetalhamentoFonteRecurso")
            glbObjLogErros = Nothing
            Err.Clear()
        End If

    End Sub

End Module

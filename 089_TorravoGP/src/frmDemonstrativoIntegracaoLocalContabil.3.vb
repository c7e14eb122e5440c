' Prepares and prints the totals of the local-accounting integration report. It decides which
' classification columns carry values, creates and drops a temporary work table whose layout
' depends on the kind of posting, and sums that table's vlLotacao amounts by record type and
' correction flag. The table name is shared through glfNomeTabela, so subCriaTabelaTemp must run
' before the total routines query the table, and subDestroiTabelaTemp drops that same table. The
' total routines read single-value queries through glbSnapShot, open other queries into local
' recordsets, and write report lines through glfLinha. funTotal_Local_Contabil prints the closing
' block of one local, and funTotal_ug prints the net and grand-total lines for the whole table.
Partial Public Class frmDemonstrativoIntegracaoLocalContabil
    Inherits frmBase

    ''' <summary>
    ''' Fills glfArrayColunas with one entry per classification column, holding its level number,
    ''' its value from the current row and whether it shows. Returns the level numbers of the
    ''' columns that show, joined by commas.
    ''' </summary>
    Private Function funValidaColunas(snpColunas As VBLibrary.DAORecordset) As String
        'Analisa se as colunas estão ou não sendo utilizada
        'Se estiver preenchida com 0 as colunas serão retiradas
        'Os niveis sao jogados para 1 array tb.
        Dim fpiNiveis As String = ""

        ' ReDim without Preserve discards the previous contents and creates indexes 0 to 16; slot
        ' 0 is never used, as both loops below start at 1.
        ReDim glfArrayColunas(16)

        ' Fixed level number for each column, in the same order as the fields read below; the
        ' sequence goes from 10 straight to 12, so 11 is never returned.
        glfArrayColunas(1).Niveis = 5
        glfArrayColunas(2).Niveis = 6
        glfArrayColunas(3).Niveis = 7
        glfArrayColunas(4).Niveis = 8
        glfArrayColunas(5).Niveis = 9
        glfArrayColunas(6).Niveis = 10
        glfArrayColunas(7).Niveis = 12
        glfArrayColunas(8).Niveis = 13
        glfArrayColunas(9).Niveis = 14
        glfArrayColunas(10).Niveis = 15
        glfArrayColunas(11).Niveis = 16
        glfArrayColunas(12).Niveis = 17
        glfArrayColunas(13).Niveis = 18
        glfArrayColunas(14).Niveis = 19
        glfArrayColunas(15).Niveis = 20
        glfArrayColunas(16).Niveis = 21

        ' The first column holds cdDespesa when it is non-zero; otherwise it falls back to
        ' cdContaContabil, and a null account becomes "0" so the column stays hidden.
        If snpColunas("cdDespesa").Value = 0 Then 'SE CDDESPESA =0, IRA VERIFICAR CDCONTACONTABIL
            If IsNull(snpColunas("cdContaContabil").Value) Then 'CASO CONTACONTABIL ESTE NULL COLOCA "0"
                glfArrayColunas(1).Valores = "0"
            Else
                glfArrayColunas(1).Valores = snpColunas("cdContaContabil").Value
            End If
        Else
            glfArrayColunas(1).Valores = snpColunas("cdDespesa").Value
        End If

        glfArrayColunas(2).Valores = snpColunas("cdFornecedor").Value
        glfArrayColunas(3).Valores = snpColunas("cdUnidadeFinanceira").Value
        glfArrayColunas(4).Valores = snpColunas("cdObjetoDespesa").Value
        glfArrayColunas(5).Valores = snpColunas("cdContaExercicioAPagar").Value
        glfArrayColunas(6).Valores = snpColunas("cdBancoCaixa").Value
        glfArrayColunas(7).Valores = snpColunas("cdFonteRecurso").Value
        glfArrayColunas(8).Valores = snpColunas("cdContraFonteRecurso").Value
        glfArrayColunas(9).Valores = snpColunas("cdCentroCusto").Value
        glfArrayColunas(10).Valores = snpColunas("cdFornecedorRetencao").Value
        glfArrayColunas(11).Valores = snpColunas("cdUnidadeGestora").Value
        glfArrayColunas(12).Valores = snpColunas("cdConvenio").Value
        glfArrayColunas(13).Valores = snpColunas("idEducacao").Value
        glfArrayColunas(14).Valores = snpColunas("nrContrato").Value
        glfArrayColunas(15).Valores = snpColunas("cdAplicacao").Value
        glfArrayColunas(16).Valores = snpColunas("cdTCE").Value

        ' Every column starts hidden ("N"); only the next loop can turn one on.
        For intIndice = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfArrayColunas, 1)
            glfArrayColunas(intIndice).Aparece = "N"
        Next

        For intIndice As Int16 = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfArrayColunas, 1)
            ' The empty-string test comes first, so an empty value never reaches the numeric
            ' comparison; zero and negative values also leave the column hidden.
            If glfArrayColunas(intIndice).Valores <> "" Then
                If glfArrayColunas(intIndice).Valores > 0 Then
                    glfArrayColunas(intIndice).Aparece = "S"
                    fpiNiveis = fpiNiveis & glfArrayColunas(intIndice).Niveis & ","
                End If
            End If
        Next

        ' The list keeps a trailing comma, e.g. only cdFornecedor = 12 and cdCentroCusto = 3 give
        ' "6,14,"; an empty string means no column shows.
        funValidaColunas = fpiNiveis

    End Function

    ''' <summary>
    ''' Creates the work table named in glfNomeTabela with the column layout chosen by parTipo (1
    ''' payment, 2 fixed events, 3 retention, 4 extra-budget). Returns 0 when the statement succeeds
    ''' and -1 otherwise.
    ''' </summary>
    Private Function subCriaTabelaTemp(parTipo As Int16) As Int16
        Dim fpistrSQL As String = ""

        ' The result is -1 until the very end, so any early exit or error reports failure.
        subCriaTabelaTemp = -1
        ' A runtime error jumps to the label at the end, which returns with the result still -1.
        On Error GoTo subCriaTabelaTemp_Erro

        ' Layouts 1, 3 and 4 carry cdLocalContabil, vlLotacao, inRetificacao and tpNatureza, which
        ' the total routines filter and sum on; layout 2 has only category, verba and record type.
        If parTipo = 1 Then 'Tabela do PAGAMENTO 

            fpistrSQL = "CREATE TABLE " & glfNomeTabela & "("
            fpistrSQL = fpistrSQL & "cdLocalContabil SMALLINT NOT NULL,"
            fpistrSQL = fpistrSQL & "cdCategoriaEconomica VARCHAR (100) NOT NULL,"
            fpistrSQL = fpistrSQL & "cdTipoRegistro VARCHAR (2) NOT NULL,"
            fpistrSQL = fpistrSQL & "cdVerba SMALLINT NOT NULL,"
            fpistrSQL = fpistrSQL & "cdVerbaRetencao SMALLINT,"
            fpistrSQL = fpistrSQL & "vlLotacao FLOAT,"
            fpistrSQL = fpistrSQL & "tpNatureza VARCHAR (2),"
            fpistrSQL = fpistrSQL & "cdMatricula VARCHAR (20),"
            fpistrSQL = fpistrSQL & "inRetificacao VARCHAR (2),"
            fpistrSQL = fpistrSQL & "cdCategoriaRetencao VARCHAR (100) NOT NULL)"

        ElseIf parTipo = 2 Then 'Tabela do EVENTOS FIXOS

            fpistrSQL = "CREATE TABLE " & glfNomeTabela & "("
            fpistrSQL = fpistrSQL & "cdCategoriaEconomica VARCHAR (100) NOT NULL,"
            fpistrSQL = fpistrSQL & "cdVerba SMALLINT NOT NULL,"
            fpistrSQL = fpistrSQL & "cdTipoRegistro VARCHAR (2) NOT NULL)"

            'RETENÇÂO
        ElseIf parTipo = 3 Then 'Tabela do Retenção 

            fpistrSQL = "CREATE TABLE " & glfNomeTabela & "("
            fpistrSQL = fpistrSQL & "cdUg VARCHAR (4) NOT NULL,"
            fpistrSQL = fpistrSQL & "cdLocalContabil SMALLINT NOT NULL,"
            fpistrSQL = fpistrSQL & "cdVerba SMALLINT NOT NULL,"
            fpistrSQL = fpistrSQL & "cdVerbaRetencao SMALLINT NOT NULL,"
            fpistrSQL = fpistrSQL & "vlLotacao FLOAT,"
            fpistrSQL = fpistrSQL & "inRetificacao VARCHAR (2),"
            fpistrSQL = fpistrSQL & "tpNatureza VARCHAR (2),"
            fpistrSQL = fpistrSQL & "cdTipoRegistro VARCHAR (2) NOT NULL,"
            fpistrSQL = fpistrSQL & "cdMatricula VARCHAR (20))"

        ElseIf parTipo = 4 Then 'Tabela do EXTRAORÇAMENTÁRIA

            fpistrSQL = "CREATE TABLE " & glfNomeTabela & "("
            fpistrSQL = fpistrSQL & "cdLocalContabil SMALLINT NOT NULL,"
            fpistrSQL = fpistrSQL & "cdVerba SMALLINT NOT NULL,"
            fpistrSQL = fpistrSQL & "cdVerbaRetencao SMALLINT NOT NULL,"
            fpistrSQL = fpistrSQL & "vlLotacao FLOAT,"
            fpistrSQL = fpistrSQL & "inRetificacao VARCHAR (2),"
            fpistrSQL = fpistrSQL & "tpNatureza VARCHAR (2),"
            fpistrSQL = fpistrSQL & "cdTipoRegistro SMALLINT NOT NULL,"
            fpistrSQL = fpistrSQL & "cdMatricula float)"

        End If

        ' The CREATE statement runs through the same helper used for queries; if it fails, the
        ' function leaves with -1.
        If Not supCreateRecordset(fpistrSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapShot, glbPlataforma) Then
            Exit Function
        End If

        subCriaTabelaTemp = 0

' The success path also falls through this label, so it ends with the 0 set just above.
subCriaTabelaTemp_Erro:


    End Function

    ''' <summary>
    ''' Drops the work table named in glfNomeTabela.
    ''' </summary>
    Private Sub subDestroiTabelaTemp()
        glbSQL = "Drop Table " & glfNomeTabela

        ' The helper's result is not acted on, so a failed drop does not stop the caller. This
        ' call passes 128 where the other calls pass 0.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapShot, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Prints the net line and the grand-total line for the whole work table, with no filter on
    ''' cdLocalContabil. Returns False if any query fails and True otherwise, whether or not lines
    ''' were printed.
    ''' </summary>
    Private Function funTotal_ug(parCodUG As String, parTotalD As Decimal, parTotalC As Decimal) As Boolean
        Dim fpiLiquidoUG As Decimal
        Dim fpiTotalDEB2 As Decimal
        Dim fpiTotalCRED2 As Decimal
        Dim snpRegistros As VBLibrary.DAORecordset = Nothing
        Dim snpDebito As VBLibrary.DAORecordset = Nothing

        ' Debit = type 1 rows not marked 'D' + all type 3 rows + type 4 and 5 rows marked 'C'. In
        ' SQL, a NULL inRetificacao fails the <> 'D' test, so such type 1 rows are left out.
        glbSQL = " SELECT TOP 1"
        glbSQL = glbSQL & " ((SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro = 1"
        glbSQL = glbSQL & " AND inRetificacao <> 'D'"
        glbSQL = glbSQL & " ) + ("
        glbSQL = glbSQL & " SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro = 3"
        glbSQL = glbSQL & " ) + ("
        glbSQL = glbSQL & " SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (4,5)"
        glbSQL = glbSQL & " AND inRetificacao ='C') ) As Total FROM  " & glfNomeTabela

        'Busca Total DEBITO;
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapShot, glbPlataforma) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If

        ' The call without a recordset argument leaves its result in glbSnapShot, so it is read
        ' here and closed before the next query reuses it.
        fpiTotalDEB2 = glbSnapShot("total").Value

        glbSnapShot.Close

        ' Credit = type 4 and 5 rows not marked 'C' + type 1 and 3 rows marked 'D', so corrected
        ' rows move to the opposite side.
        glbSQL = " SELECT TOP 1"
        glbSQL = glbSQL & " ((SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (4,5)"
        glbSQL = glbSQL & " AND inRetificacao <> 'C'"
        glbSQL = glbSQL & " ) +  ( "
        glbSQL = glbSQL & " SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (1,3)"
        glbSQL = glbSQL & " AND inRetificacao = 'D') ) As Total FROM  " & glfNomeTabela

        'Busca total CREDITO e LIQUIDO SE HOUVER.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapShot, glbPlataforma) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If

        fpiTotalCRED2 = glbSnapShot("total").Value

        glbSnapShot.Close

        ' Example: type 1 = 100 ('N'), type 4 = 30 ('N'), type 1 = 10 ('D') gives debit 100,
        ' credit 30 + 10 = 40 and net 60.
        fpiLiquidoUG = fpiTotalDEB2 - fpiTotalCRED2

        ' An aggregate without GROUP BY always returns one row, so this recordset is never at EOF
        ' when the query succeeds.
        glbSQL = " SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro = 6"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapShot, glbPlataforma, snpRegistros) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If

        ' Sums by tpNatureza and leaves out type 2 rows. Because the outer query selects TOP 1
        ' from the table itself, it returns no row when the table is empty.
        glbSQL = " SELECT top 1 "
        glbSQL = glbSQL & " (SELECT COALESCE(SUM(vlLotacao),0) FROM  " & glfNomeTabela & " mov1"
        glbSQL = glbSQL & " WHERE mov1.tpNatureza = 'C'"
        glbSQL = glbSQL & " AND mov1.cdTipoRegistro <> 2" 'PAGAMENTOS
        glbSQL = glbSQL & " ) as Credito,"
        glbSQL = glbSQL & " (SELECT COALESCE(SUM(vlLotacao),0) FROM  " & glfNomeTabela & " mov2"
        glbSQL = glbSQL & " WHERE mov2.tpNatureza = 'D'"
        glbSQL = glbSQL & " AND mov2.cdTipoRegistro <> 2" 'PAGAMENTOS
        glbSQL = glbSQL & " ) as Debito"
        glbSQL = glbSQL & " FROM  " & glfNomeTabela & " mov"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapShot, glbPlataforma, snpDebito) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If

        ' In practice the block prints only when the work table has rows; VerificaCabecalho2(0) is
        ' called after each printed line.
        If Not snpRegistros.EOF And Not snpDebito.EOF Then
            supImprimeLinha(glfLinha, "")

            VerificaCabecalho2(0)

            ' The net amount goes at 118, the same position used for credit on the total line
            ' below; debit goes at 101.
            supMontaLinha(glfLinha, "6-Líquido", 15, "E", 1)

            supMontaLinha(glfLinha, funFormataValor(fpiLiquidoUG, 2), 15, "D", 118)

            supImprimeLinha(glfLinha, "")

            VerificaCabecalho2(0)

            supMontaLinha(glfLinha, "==============================================================================================================================================", 132, "E", 1)

            supImprimeLinha(glfLinha, "")

            VerificaCabecalho2(0)

            supMontaLinha(glfLinha, "Total GERAL => ", 20, "D", 80)

            supMontaLinha(glfLinha, funFormataValor(snpDebito("Debito").Value, 2), 15, "D", 101)

            ' The amounts are compared as formatted with 2 decimals. When they differ, the net is
            ' added to the credit shown, e.g. debit 500, credit 440 and net 60 print 500 and 500.
            If funFormataValor(snpDebito("Debito").Value, 2) <> funFormataValor(snpDebito("Credito").Value, 2) Then
                supMontaLinha(glfLinha, funFormataValor(CDec(snpDebito("Credito").Value) + fpiLiquidoUG, 2), 15, "D", 118)
            Else
                supMontaLinha(glfLinha, funFormataValor(snpDebito("Credito").Value, 2), 15, "D", 118)
            End If

            supImprimeLinha(glfLinha, "")

            VerificaCabecalho2(0)

        End If

        funTotal_ug = True

    End Function

    ''' <summary>
    ''' Checks one local's net against its type 6 rows. When they match, it prints the local's
    ''' closing block and returns True. On a mismatch it calls subCriticasLocalContabil and returns
    ''' False. It also returns False with no output when a query fails or the local has no rows.
    ''' </summary>
    Private Function funTotal_Local_Contabil(parLocalContabil As Int16) As Boolean
        dim fpiLiquido As Decimal
        dim fpiTotalDEB2 As Decimal
        dim fpiTotalCRED2 As Decimal
        Dim snpRegistros As VBLibrary.DAORecordset = Nothing
        Dim snpDebito As VBLibrary.DAORecordset = Nothing

        ' Net debit for the local = type 1 and 3 rows not marked 'D' minus those marked 'D'. A
        ' NULL inRetificacao falls in neither part.
        glbSQL = " SELECT TOP 1"
        glbSQL = glbSQL & " ((SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (1,3)"
        glbSQL = glbSQL & " AND cdLocalContabil = " & parLocalContabil
        glbSQL = glbSQL & " AND inRetificacao <> 'D'"
        glbSQL = glbSQL & " ) - ("
        glbSQL = glbSQL & " SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (1,3)"
        glbSQL = glbSQL & " AND cdLocalContabil = " & parLocalContabil
        glbSQL = glbSQL & " AND inRetificacao = 'D')) As Total FROM  " & glfNomeTabela

        'Busca Total DEBITO;
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapShot, glbPlataforma) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If

        fpiTotalDEB2 = glbSnapShot("total").Value

        glbSnapShot.Close

        ' Net credit for the local = type 4 and 5 rows not marked 'C' minus those marked 'C'.
        glbSQL = " SELECT TOP 1"
        glbSQL = glbSQL & " ((SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (4,5)"
        glbSQL = glbSQL & " AND cdLocalContabil = " & parLocalContabil
        glbSQL = glbSQL & " AND inRetificacao <> 'C'"
        glbSQL = glbSQL & " ) - ("
        glbSQL = glbSQL & " SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdTipoRegistro in (4,5)"
        glbSQL = glbSQL & " AND cdLocalContabil = " & parLocalContabil
        glbSQL = glbSQL & " AND inRetificacao = 'C')) As Total FROM  " & glfNomeTabela

        'Busca total CREDITO e LIQUIDO SE HOUVER.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapShot, glbPlataforma) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If

        fpiTotalCRED2 = glbSnapShot("total").Value

        glbSnapShot.Close

        ' Example: type 1 = 500 ('N'), type 1 = 50 ('D'), type 4 = 200 ('N'), type 5 = 20 ('C')
        ' gives 450 - 180 = 270.
        fpiLiquido = fpiTotalDEB2 - fpiTotalCRED2


        ' Type 6 rows hold the expected net for the local; the sum is 0 when there are none.
        glbSQL = " SELECT COALESCE(SUM(vlLotacao),0) as Total FROM  " & glfNomeTabela
        glbSQL = glbSQL & " WHERE cdLocalContabil = " & parLocalContabil
        glbSQL = glbSQL & " AND cdTipoRegistro = 6"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapShot, glbPlataforma, snpRegistros) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If

        ' Debit and credit by tpNatureza for this local, excluding type 2. The WHERE clause makes
        ' the query return no row when the local has no rows.
        glbSQL = " SELECT top 1 mov.cdLocalContabil,"
        glbSQL = glbSQL & " (SELECT COALESCE(SUM(vlLotacao),0) FROM  " & glfNomeTabela & " mov1"
        glbSQL = glbSQL & " WHERE mov1.tpNatureza = 'C'"
        glbSQL = glbSQL & " AND mov1.cdLocalContabil = mov.cdLocalContabil"
        glbSQL = glbSQL & " AND mov1.cdTipoRegistro <> 2"
        glbSQL = glbSQL & " ) as Credito,"
        glbSQL = glbSQL & " (SELECT COALESCE(SUM(vlLotacao),0) FROM  " & glfNomeTabela & " mov2"
        glbSQL = glbSQL & " WHERE mov2.tpNatureza = 'D'"
        glbSQL = glbSQL & " AND mov2.cdLocalContabil = mov.cdLocalContabil"
        glbSQL = glbSQL & " AND mov2.cdTipoRegistro <> 2"
        glbSQL = glbSQL & " ) as Debito"
        glbSQL = glbSQL & " FROM  " & glfNomeTabela & " mov"
        glbSQL = glbSQL & " WHERE mov.cdLocalContabil = " & parLocalContabil

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUSnapShot, glbPlataforma, snpDebito) Then
            VBLibrary.VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If

        ' The type 6 sum always has a row, so this test passes only when the local exists in the
        ' table.
        If snpRegistros.EOF = False And snpDebito.EOF = False Then
            ' Both amounts are compared as formatted with 2 decimals, so they match when their
            ' printed forms are equal; in the example, the type 6 rows must sum to 270.
            If funFormataValor(fpiLiquido, 2) = funFormataValor(snpRegistros("total").Value, 2) Then

                ' With 3 or fewer lines left, a new page starts first so the separator and total
                ' lines are not split across pages.
                If glbLinhasRestantes <= 3 Then '' ULTIMO AJUSTE PAGINA
                    supNovaPagina()
                    VerificaCabecalho()
                End If

                supMontaLinha(glfLinha, "==============================================================================================================================================", 132, "E", 1)

                supImprimeLinha(glfLinha, "")

                VerificaCabecalho()

                supMontaLinha(glfLinha, "Total do Local Contábil(" + CStr(parLocalContabil) + ")=> Líquido: ", 40, "E", 3)

                supMontaLinha(glfLinha, funFormataValor(fpiLiquido, 2), 15, "D", 41)

                ' Debit at 101 and credit at 118, the same positions funTotal_ug uses.
                supMontaLinha(glfLinha, funFormataValor(snpDebito("Debito").Value, 2), 15, "D", 101)

                supMontaLinha(glfLinha, funFormataValor(snpDebito("Credito").Value, 2), 15, "D", 118)

                supImprimeLinha(glfLinha, "")

                supImprimeLinha(glfLinha, "")

                supImprimeLinha(glfLinha, "")

                funTotal_Local_Contabil = True

                Exit Function

            Else

                ' On a mismatch nothing is printed here; subCriticasLocalContabil receives the
                ' local code, and 0 converts to False.
                subCriticasLocalContabil(parLocalContabil)

                funTotal_Local_Contabil = 0

                Exit Function

            End If

        End If

    End Function


End Class

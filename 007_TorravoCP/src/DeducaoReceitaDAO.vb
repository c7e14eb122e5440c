' Supplies data for revenue-deduction screens and reports: a fixed in-memory list of the seven
' deduction types, and two SQL queries over the movement database that total revenue balances by
' revenue nature. Both queries are built as text, run through LoadFromSQL on glbDatabaseMvtoODBC
' and returned as named containers. They share one unit filter: 9998 restricts to units whose
' institution type is 1, 2 or 7, 9999 adds no unit filter, and any other value filters on that
' unit code. Amounts are split into the month range from parMesInicial to parMesFinal and a total
' over every month up to parMesFinal.
Imports System.Text.RegularExpressions
Imports SULibrary
Imports VBLibrary

Public Class DeducaoReceitaDAO

    ''' <summary>
    ''' Replaces whatever container the caller passed with a new one holding seven rows, IDs 1 to 7,
    ''' each description prefixed by the same number, and leaves it on the first row; the return
    ''' value is always True.
    ''' </summary>
    Function CarregaValores(ByRef parDados As clsContainer)

        parDados = New clsContainer

        'Organização da tela
        parDados.AddField("ID", enuContainerDataType.cdtTInteger)
        parDados.AddField("DESCRICAO", enuContainerDataType.cdtTString)

        parDados.Insert()
        parDados.FieldByName("ID").AsInteger = 1
        parDados.FieldByName("DESCRICAO").AsString = "1-Renúncia"
        parDados.Insert()
        parDados.FieldByName("ID").AsInteger = 2
        parDados.FieldByName("DESCRICAO").AsString = "2-Restituições"
        parDados.Insert()
        parDados.FieldByName("ID").AsInteger = 3
        parDados.FieldByName("DESCRICAO").AsString = "3-Descontos Concedidos"
        parDados.Insert()
        parDados.FieldByName("ID").AsInteger = 4
        parDados.FieldByName("DESCRICAO").AsString = "4-Dedução do FUNDEB"
        parDados.Insert()
        parDados.FieldByName("ID").AsInteger = 5
        parDados.FieldByName("DESCRICAO").AsString = "5-Compensações"
        parDados.Insert()
        parDados.FieldByName("ID").AsInteger = 6
        parDados.FieldByName("DESCRICAO").AsString = "6-Retificações"
        parDados.Insert()
        parDados.FieldByName("ID").AsInteger = 7
        parDados.FieldByName("DESCRICAO").AsString = "7-Outras Deduções"

        parDados.MoveFirst()

        Return True

    End Function

    ''' <summary>
    ''' Retorna a lista de naturezas de receita que possuem movimentação no campo de dedução informado
    '''  NOTE QUE SÓ TRAZ NATUREZAS DE RECEITA DO TIPO anaílitica
    '''  qualquer naturezareceita que não tenha movimentação será filtrada
    ''' </summary>
    Function SQLPorTipoDeducaoReceitaSomenteAnaliticaComMovimentacao(ByVal parUnidadeGestora As Integer, ByVal parMesInicial As Int16, ByVal parMesFinal As Int16, ByVal parCampoDeducaoReceita As String) As clsContainer

        Dim mySQL As New AutoStringBuilder
        Dim Dados As New clsContainer

        Try

            ' The column name goes straight into the SQL text, so only identifier characters and
            ' dots are accepted; vlDedFUNDEB or SaldoReceita.vlDedFUNDEB pass, while a value with
            ' a space, quote or semicolon throws before any query runs.
            If Not Regex.IsMatch(parCampoDeducaoReceita, "^[A-Za-z_][A-Za-z0-9_\.]*$") Then
                Throw New ArgumentException("Campo de dedução da receita inválido.", "parCampoDeducaoReceita")
            End If

            mySQL = "  SELECT QCE.cdNaturezaReceita,  "
            mySQL &= "        QCE.dsNaturezaReceita,  "
            ' NoMes sums the chosen column for movements in the month range, and NoAno for every
            ' month up to parMesFinal; with months 3 to 5, a February movement counts only in
            ' NoAno and a June movement is removed by the WHERE clause.
            mySQL &= $" SUM(IIF(month(dtmovimento) BETWEEN {parMesInicial} AND {parMesFinal}, {parCampoDeducaoReceita},0)) AS NoMes,"
            mySQL &= $" SUM(IIF(month(dtmovimento) <= {parMesFinal}, {parCampoDeducaoReceita},0)) AS NoAno "
            mySQL &= " FROM DATAVIEW_SALDO_RECEITA SaldoReceita "
            mySQL &= "   INNER JOIN Receita ON Receita.cdReceita = SaldoReceita.cdReceita "
            mySQL &= "   INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita "
            ' Unit code 9998 needs the UnidadeGestora table joined, so the WHERE clause can filter
            ' on institution type; 9999 adds no unit restriction at all.
            If parUnidadeGestora = 9998 Then
                mySQL &= " INNER JOIN UnidadeGestora "
                mySQL &= " ON UnidadeGestora.cdUnidadeGestora = Receita.cdUnidadeGestora "
            End If

            mySQL &= $" WHERE  month(SaldoReceita.dtmovimento) <= {parMesFinal}"
            If parUnidadeGestora = 9998 Then
                mySQL &= " AND SaldoReceita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
                'saldo e movimento dos EXECUTIVOS
                mySQL &= " AND idTipoInstituicao IN (1,2,7) "
            ElseIf parUnidadeGestora <> 9999 Then
                mySQL &= $" AND Receita.cdUnidadeGestora = {parUnidadeGestora}"
            End If

            mySQL &= " GROUP BY QCE.cdNaturezaReceita,  "
            mySQL &= "   QCE.dsNaturezaReceita "

            ' Drops natures whose range total and year total are both zero, so only natures with
            ' movement in the chosen column are listed.
            mySQL &= $" HAVING SUM(IIF(month(dtmovimento) BETWEEN {parMesInicial} AND {parMesFinal}, {parCampoDeducaoReceita},0)) <> 0 "
            mySQL &= $" OR SUM(IIF(month(dtmovimento) <= {parMesFinal}, {parCampoDeducaoReceita},0)) <> 0"
            mySQL &= " ORDER  BY QCE.cdNaturezaReceita "

            Dados.LoadFromSQL(mySQL, glbDatabaseMvtoODBC, 0, False)

            ' The container is named after the column, for example Deducao_vlDedFUNDEB.
            Dados.Name = $"Deducao_{parCampoDeducaoReceita}"

            SQLPorTipoDeducaoReceitaSomenteAnaliticaComMovimentacao = Dados

        Catch ex As Exception
            ' On any failure, including a rejected column name, the error goes to
            ' sugTrataMensagensSistema, and the function returns Nothing because its result is
            ' never assigned.
            sugTrataMensagensSistema(ex)
        End Try

    End Function

    ''' <summary>
    ''' Retorna a lista de todas Naturezas de Receita de dedução da receita permitidas pela federação
    ''' folha1-BalanceoOrcamentario-AnaliseHorizontalExecucaoDaReceita
    ''' </summary>
    Function SQLTodasDeducoesReceitaPorHierarquia(ByVal parUnidadeGestora As Integer, ByVal parMesInicial As Int16, ByVal parMesFinal As Int16) As clsContainer

        Dim mySQL As New AutoStringBuilder
        Dim Dados As New clsContainer

        Try

            mySQL = " SELECT DNR.cdNaturezaReceita,                                                                "
            mySQL &= "        DNR.dsNaturezaReceita,	"
            mySQL &= "        DNR.nrnivelreceita, "
            ' Each amount adds net collected revenue to the seven deduction columns, once for the
            ' month range (VlPeriodo) and once for all months up to parMesFinal (VlAno).
            mySQL &= $"         ( Sum(Iif(Month (dtmovimento) BETWEEN {parMesInicial}  AND {parMesFinal} , vlReceitaArrecadadaLiquida, 0))		  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) BETWEEN {parMesInicial}  AND {parMesFinal} , vlDedRenuncia, 0))					  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) BETWEEN {parMesInicial}  AND {parMesFinal} , vlDedRestituicao, 0))				  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) BETWEEN {parMesInicial}  AND {parMesFinal} , vlDedDescontoConcedido, 0))		  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) BETWEEN {parMesInicial}  AND {parMesFinal} , vlDedCompensacao, 0))				  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) BETWEEN {parMesInicial}  AND {parMesFinal} , vlDedOutrasDeducoes, 0))			  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) BETWEEN {parMesInicial}  AND {parMesFinal} , vlDedFUNDEB, 0))					  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) BETWEEN {parMesInicial}  AND {parMesFinal} , vlDedRetificacao, 0)) ) AS VlPeriodo,"
            mySQL &= $"         ( Sum(Iif(Month (dtmovimento) <= {parMesFinal}, vlReceitaArrecadadaLiquida, 0))					  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) <= {parMesFinal}, vlDedRenuncia, 0))							  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) <= {parMesFinal}, vlDedRestituicao, 0))							  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) <= {parMesFinal}, vlDedDescontoConcedido, 0))					  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) <= {parMesFinal}, vlDedCompensacao, 0))							  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) <= {parMesFinal}, vlDedOutrasDeducoes, 0))						  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) <= {parMesFinal}, vlDedFUNDEB, 0))								  "
            mySQL &= $"          + Sum(Iif(Month (dtmovimento) <= {parMesFinal}, vlDedRetificacao, 0)) )            AS VlAno	  "
            mySQL &= " FROM   DATAVIEW_NATUREZA_RECEITA DNR                                                          "
            ' Balances are matched at the child nature of the hierarchy table, in the database
            ' named by glbPrefixoPPA followed by PPA, and grouped under the parent nature DNR, so
            ' each row gives a parent with the totals of its children.
            mySQL &= $"       INNER JOIN {glbPrefixoPPA}PPA.dbo.PPAHierarquiaNaturezaReceita HNR					  "
            mySQL &= "                ON HNR.idNaturezaReceitaPai = DNR.idNaturezaReceita							  "
            mySQL &= "        INNER JOIN DATAVIEW_SALDO_RECEITA SaldoReceita										  "
            mySQL &= "                ON SaldoReceita.idNaturezaReceita = HNR.idNaturezaReceita					  "
            mySQL &= "        INNER JOIN Receita																	  "
            mySQL &= "                ON Receita.cdReceita = SaldoReceita.cdReceita								  "
            mySQL &= "               AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora				      "
            ' For 9998, UnidadeGestora is added as a comma join, and the WHERE clause below
            ' supplies its join condition and the institution-type filter.
            If parUnidadeGestora = 9998 Then
                mySQL &= ", UnidadeGestora "
            End If
            mySQL &= " WHERE 1=1"

            ' Only rows with idContaRedutora = 1 are included; unlike the per-column query there
            ' is no HAVING, so natures whose totals are zero stay in the result.
            mySQL &= "     AND idContaRedutora = 1 "

            If parUnidadeGestora = 9998 Then
                mySQL &= " AND SaldoReceita.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
                'saldo e movimento dos EXECUTIVOS
                mySQL &= " AND idTipoInstituicao IN (1,2,7) "
            ElseIf parUnidadeGestora <> 9999 Then
                mySQL &= $" AND Receita.cdUnidadeGestora = {parUnidadeGestora}"
            End If

            mySQL &= " GROUP  BY DNR.cdNaturezaReceita,"
            mySQL &= "           DNR.dsNaturezaReceita,"
            mySQL &= "           DNR.nrnivelreceita "
            mySQL &= " ORDER  BY DNR.cdNaturezaReceita "

            Dados.LoadFromSQL(mySQL, glbDatabaseMvtoODBC, 0, False)

            Dados.Name = "Execucao_Receita_Inciso_XII"

            SQLTodasDeducoesReceitaPorHierarquia = Dados

        Catch ex As Exception
            ' Errors are handed to sugTrataMensagensSistema, and the caller receives Nothing.
            sugTrataMensagensSistema(ex)
        End Try

    End Function

End Class

' Builds the SQL text for an expense report that lists, per expense nature, the committed,
' liquidated and paid amounts and the amounts still to liquidate and to pay up to a cut-off month,
' headed by a grand-total row. Only the string is produced. InitDatabase forwards an INI path to
' clsIAGlobals. funMontarSQL reads glbExercicio to pick the code length and deepest level, and
' reads glbPrefixoPPA for the planning database name. Nature rows merge balances reached through
' primary expenses and through secondary expenses. When parConsolidado is False, funListaUnidades
' first normalizes the unit list that feeds the IN filters.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB

<Runtime.InteropServices.ProgId("CPRel.clsSICONFI_DCA_ANEXOID")> <VBLibrary.VB6Annotation(GlobalClass:=True)> <VBLibrary.VB6Object("CPRel.clsSICONFI_DCA_ANEXOID")> Public Class clsSICONFI_DCA_ANEXOID

    Private objIAGlobals As New clsIAGlobals

    Public Function InitDatabase(ByVal parINI As String)
        objIAGlobals.InitDatabaseGlobal(parINI, False, 0, True)
    End Function

    ''' <summary>
    ''' Rebuilds the comma list from parsed Long values, for example " 3, 07" becomes "3,7". Empty,
    ''' Nothing or non-numeric pieces throw ArgumentException.
    ''' </summary>
    Private Function funListaUnidades(ByVal parLista As String) As String
        Dim partes As New System.Collections.Generic.List(Of String)
        For Each item As String In If(parLista, "").Split(","c)
            Dim codigo As Long
            If Not Long.TryParse(item.Trim(), codigo) Then
                Throw New System.ArgumentException("Unidade gestora inválida.", "parInUnidadeGestora")
            End If
            partes.Add(CStr(codigo))
        Next
        Return String.Join(",", partes)
    End Function

    Public Function funMontarSQL(ByVal pardtMesFinal As Short, ByVal parConsolidado As Boolean, ByVal parInUnidadeGestora As String, ByVal parGeracaoArquivo As Boolean) As String


        Dim strSQL As String = ""
        Try
            Dim dtMesMovimento As Integer
            Dim nivelConsolidacao As Integer
            Dim nivelConta As Short

            ' From 2018 on, codes are cut to 12 characters and levels up to 5 are kept. Earlier
            ' years use 15 characters and level 6.
            If glbExercicio >= 2018 Then
                nivelConsolidacao = 12
                nivelConta = 5
            Else
                nivelConsolidacao = 15
                nivelConta = 6
            End If

            ' The filters below use month(dtMovimento), which never exceeds 12, so a cut-off of 14
            ' selects the same rows as 12 here. Val checks only the leading unit number of the
            ' text.
            If pardtMesFinal = 12 And fugExercicioEncerradoUG(Val(parInUnidadeGestora), "") Then
                dtMesMovimento = 14
            Else
                dtMesMovimento = pardtMesFinal
            End If

            If parConsolidado = False Then
                parInUnidadeGestora = funListaUnidades(parInUnidadeGestora)
            End If

            strSQL = ""

            strSQL = strSQL & ""

            strSQL = strSQL & String.Format(" select res.idOrdem, LEFT(res.cdNaturezaDespesa,{0}) cdNivelConta, res.dsConta, res.nrNivel ", nivelConsolidacao)

            strSQL = strSQL & " , coalesce(res.vlEmpenhado,0) vlEmpenhado"
            strSQL = strSQL & " , coalesce(res.vlLiquidado,0) vlLiquidado"
            strSQL = strSQL & " , coalesce(res.vlPago,0) vlPago"
            strSQL = strSQL & " , coalesce(res.vlALiquidar,0) vlALiquidar"
            strSQL = strSQL & " , coalesce(res.vlAPagar,0) vlAPagar"
            strSQL = strSQL & " from ("
            ' Grand-total row (idOrdem 0, empty code, nrNivel 1) over every saldo row within the
            ' unit and month filters. It applies no cddespesasecundaria filter, so primary and
            ' secondary balances are counted alike.
            strSQL = strSQL & " SELECT 0 as idOrdem, '' AS cdnaturezadespesa, 'Total das Despesas' as dsConta, 1 as nrnivel"
            strSQL = strSQL & " , sum(vlempenhadoliquido) vlEmpenhado"
            strSQL = strSQL & " , sum(vlliquidadomenosestorno) as vlLiquidado"
            strSQL = strSQL & " , sum(vlpagomenosestorno) as vlPago"
            ' The amount still to liquidate is committed minus liquidated, for example 500 - 320 =
            ' 180.
            strSQL = strSQL & " , sum(vlempenhadoliquido-vlliquidadomenosestorno) as vlALiquidar"
            strSQL = strSQL & " , sum(vlAPagarProcessado) as vlAPagar"
            strSQL = strSQL & " FROM (select * from dataview_saldo_despesa where 1=1 "
            If parConsolidado = False Then
                strSQL = strSQL & " AND cdUnidadeGestora IN (" & parInUnidadeGestora & ")"
            End If
            strSQL = strSQL & " and month(dtMovimento) <= " & CStr(dtMesMovimento)
            strSQL = strSQL & " ) s "
            strSQL = strSQL & " UNION ALL "
            ' Nature rows: the inner union "des" yields up to two rows per nature, one from
            ' primary expenses and one from secondary expenses, and the grouping below adds them
            ' together.
            strSQL = strSQL & " SELECT 1 as idOrdem, des.cdnaturezadespesa, des.dsnaturezadespesa as dsconta, des.nrnivel "
            strSQL = strSQL & " , sum(vlEmpenhado) vlEmpenhado"
            strSQL = strSQL & " , sum(vlLiquidado) as vlLiquidado"
            strSQL = strSQL & " , sum(vlPago) as vlPago"
            strSQL = strSQL & " , sum(vlALiquidar) as vlALiquidar"
            strSQL = strSQL & " , sum(vlAPagar) as vlAPagar"
            strSQL = strSQL & " FROM ( "
            ' Primary branch: each nature reaches expenses linked to it or to its direct children
            ' in the hierarchy, then matches balances by expense code and unit.
            strSQL = strSQL & " SELECT c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
            strSQL = strSQL & " , coalesce(sum(vlempenhadoliquido),0) vlEmpenhado"
            strSQL = strSQL & " , coalesce(sum(vlliquidadomenosestorno),0) as vlLiquidado"
            strSQL = strSQL & " , coalesce(sum(vlpagomenosestorno),0) as vlPago"
            strSQL = strSQL & " , coalesce(sum(vlempenhadoliquido-vlliquidadomenosestorno),0) as vlALiquidar"
            strSQL = strSQL & " , coalesce(sum(vlAPagarProcessado),0) as vlAPagar"
            strSQL = strSQL & " FROM DATAVIEW_NATUREZA_despesa C"
            strSQL = strSQL & " left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZAdespesaNIVEL i on i.idNATUREZAdespesavigencia = c.idNATUREZAdespesavigencia and i.idNATUREZAdespesanivel = c.idNATUREZAdespesanivel"
            strSQL = strSQL & " left join despesa R on R.IDNATUREZAdespesa = c.IDNATUREZAdespesa OR"
            strSQL = strSQL & "  R.IDNATUREZAdespesa in (select IDNATUREZAdespesa from " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZAdespesa x where x.IDNATUREZAdespesaPAI = c.IDNATUREZAdespesa)"
            strSQL = strSQL & " left join (select * from dataview_saldo_despesa where 1=1 "
            If parConsolidado = False Then
                strSQL = strSQL & " AND cdUnidadeGestora IN (" & parInUnidadeGestora & ")"
            End If
            strSQL = strSQL & " and month(dtMovimento) <= " & CStr(dtMesMovimento)
            ' Only balances with cddespesasecundaria = 0 join here, leaving secondary balances to
            ' the next branch.
            strSQL = strSQL & " and cddespesasecundaria = 0 "
            strSQL = strSQL & " ) s on s.cddespesa = R.cddespesa and s.cdUnidadeGestora = R.cdUnidadeGestora"
            strSQL = strSQL & " Where 1 = 1"
            strSQL = strSQL & " group by c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
            strSQL = strSQL & " UNION ALL "
            ' Secondary branch: the same nature and hierarchy matching over despesasecundaria,
            ' with balances joined by secondary code and unit.
            strSQL = strSQL & " SELECT c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
            strSQL = strSQL & " , coalesce(sum(vlempenhadoliquido),0) vlEmpenhado"
            strSQL = strSQL & " , coalesce(sum(vlliquidadomenosestorno),0) as vlLiquidado"
            strSQL = strSQL & " , coalesce(sum(vlpagomenosestorno),0) as vlPago"
            strSQL = strSQL & " , coalesce(sum(vlempenhadoliquido-vlliquidadomenosestorno),0) as vlALiquidar"
            strSQL = strSQL & " , coalesce(sum(vlAPagarProcessado),0) as vlAPagar"
            strSQL = strSQL & " FROM DATAVIEW_NATUREZA_despesa C"
            strSQL = strSQL & " left join " & glbPrefixoPPA & "ppa.dbo.ppaNATUREZAdespesaNIVEL i on i.idNATUREZAdespesavigencia = c.idNATUREZAdespesavigencia and i.idNATUREZAdespesanivel = c.idNATUREZAdespesanivel"
            strSQL = strSQL & " left join despesasecundaria R on R.IDNATUREZAdespesa = c.IDNATUREZAdespesa OR"
            strSQL = strSQL & "  R.IDNATUREZAdespesa in (select IDNATUREZAdespesa from " & glbPrefixoPPA & "ppa.dbo.ppaHIERARQUIANATUREZAdespesa x where x.IDNATUREZAdespesaPAI = c.IDNATUREZAdespesa)"
            strSQL = strSQL & " left join (select * from dataview_saldo_despesa where 1=1 "
            If parConsolidado = False Then
                strSQL = strSQL & " AND cdUnidadeGestora IN (" & parInUnidadeGestora & ")"
            End If
            strSQL = strSQL & " and month(dtMovimento) <= " & CStr(dtMesMovimento)
            strSQL = strSQL & " ) s on s.cddespesasecundaria = R.cddespesasecundaria and s.cdUnidadeGestora = R.cdUnidadeGestora"
            strSQL = strSQL & " Where 1 = 1"
            strSQL = strSQL & " group by c.cdnaturezadespesa, c.dsnaturezadespesa, i.nrnivel"
            strSQL = strSQL & " ) des "
            ' Sums the primary and secondary rows per nature. Natures with no balances arrive as
            ' zeros, because of the coalesce calls, and are removed later.
            strSQL = strSQL & " GROUP BY des.cdnaturezadespesa, des.dsnaturezadespesa, des.nrnivel"
            strSQL = strSQL & " ) res"

            ' Keeps levels up to nivelConta and drops rows whose five values are all zero. A NULL
            ' nrNivel fails the comparison, so those rows are dropped too.
            strSQL = strSQL & " Where 1=1 "
            ' Códigos definidos de 1 a 5 conforme aos 5 ANEXOS do SICONFI
            strSQL = strSQL & String.Format("   and res.nrNivel <= {0}", nivelConta)
            strSQL = strSQL & "   and (res.vlEmpenhado <> 0 or res.vlLiquidado <> 0"
            strSQL = strSQL & "    or res.vlPago <> 0 or res.vlALiquidar <> 0"
            strSQL = strSQL & "    or res.vlAPagar <> 0)"

            ' idOrdem 0 places the total row first, and the nature code orders the rest.
            strSQL = strSQL & " order by res.idOrdem, res.cdNaturezadespesa"

            strSQL = strSQL & ""
            funMontarSQL = strSQL

        Catch ex As Exception
            ' On failure a translated error message is shown and the function returns Nothing,
            ' because funMontarSQL is assigned only after the full text is built.
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical + vbOKOnly)
        End Try
    End Function
End Class

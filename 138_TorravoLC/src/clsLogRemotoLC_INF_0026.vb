''' <summary>
''' Supplies the remote log check LC_INF_0026 by filling the inherited container from one SQL query.
''' For each process and expense item, the query lists the summed value of the matching pedido de
''' empenho items (EMPENHADO) beside an adjudicated value derived from the item estimate. It keeps
''' only the rows where the first exceeds the second.
''' </summary>
Public Class clsLogRemotoLC_INF_0026
    Inherits Global.[AS].Comum.clsLogRemoto
    Public Sub New()
        MyBase.New("LC_INF_0026")
    End Sub

    Protected Overrides Sub MontaContainer()
        Dim lstr_SQL As New System.Text.StringBuilder

        ' ADJUDICADO scales the item's estimated value by the ratio of the proposal quote to the
        ' item quote, casting to decimal(18,8) before rounding to 2 places; for example
        ' VALOR_ESTIMADO 100, vlCotacaoProposta 90 and vlCotacaoItem 120 give 100*90/120 = 75.00.
        lstr_SQL.AppendLine("SELECT PE.ID_PROCESSOLICITATORIO, PE.ID_DESPESA, PE.VALOR_UNITARIO AS EMPENHADO ,ROUND((cast(id.VALOR_ESTIMADO As Decimal(18,8)) * cast(CP.vlCotacaoProposta As Decimal(18,8)) / cast(IO.vlCotacaoItem As Decimal(18,8))),2) as ADJUDICADO ")
        lstr_SQL.AppendLine("FROM PROCESSOLICITATORIO PL")
        lstr_SQL.AppendLine("INNER JOIN CLASSIFICACAOPROPOSTA CP ON CP.FK_PROCESSO_LICITATORIO = PL.PKID")
        lstr_SQL.AppendLine("INNER JOIN ITEMOBJETO IO ON IO.ID_PROCESSOLICITATORIO = PL.PKID")
        lstr_SQL.AppendLine("						AND IO.Lote = CP.Lote")
        lstr_SQL.AppendLine("						AND IO.nrItem = CP.nrItem")
        lstr_SQL.AppendLine("INNER JOIN TIPO_EXECUCAO TE ON TE.ID = IO.ID_TIPO_EXECUCAO")
        lstr_SQL.AppendLine("INNER JOIN ITEMDESPESA ID ON ID.dtAnoProcesso = PL.dtAnoProcesso")
        lstr_SQL.AppendLine("						 AND ID.nrProcesso = PL.nrProcesso")
        lstr_SQL.AppendLine("						 AND ID.Lote = IO.Lote")
        lstr_SQL.AppendLine("						 AND ID.nrItem = IO.nrItem")
        lstr_SQL.AppendLine("INNER JOIN Despesa D On ID.cdDespesa = D.cdDespesa And ID.dtAnoExercicio = D.dtAno")
        lstr_SQL.AppendLine("INNER JOIN CODIGOAPLICACAO CA On CA.cdAplicacao = ID.cdAplicacao And CA.dtAno = ID.dtAnoExercicio")
        lstr_SQL.AppendLine("INNER JOIN FONTERECURSO FR On FR.cdFonteRecurso = ID.cdFonteRecurso And FR.dtAno = ID.dtAnoExercicio")
        lstr_SQL.AppendLine("        ")
        ' The derived table adds up the item unit values for each combination of expense,
        ' application code, resource source, object item, supplier, process and order. It is
        ' joined on six of those seven columns; supplier is not a join key, so different suppliers
        ' for the same keys produce separate rows.
        lstr_SQL.AppendLine("LEFT JOIN (SELECT PED.ID_DESPESA, PED.ID_CODIGOAPLICACAO, PED.ID_FONTERECURSO, PEI.ID_ITEM_OBJETO, PE.CD_FORNECEDOR, PE.ID_PROCESSOLICITATORIO, PE.ORDEM,")
        lstr_SQL.AppendLine("			COALESCE(SUM(PEI.VALOR_UNITARIO),0) AS  VALOR_UNITARIO")
        lstr_SQL.AppendLine("			FROM PEDIDO_EMPENHO PE")
        lstr_SQL.AppendLine("			INNER JOIN PEDIDO_EMPENHO_TIPO PET ON PET.ID = PE.ID_PEDIDO_EMPENHO_TIPO")
        lstr_SQL.AppendLine("			INNER JOIN PEDIDO_EMPENHO_DESPESA PED  ON PED.ID_PEDIDO_EMPENHO = PE.ID")
        lstr_SQL.AppendLine("			INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID")
        lstr_SQL.AppendLine("			WHERE PET.CODIGO = " & CStr(1))
        lstr_SQL.AppendLine("			GROUP BY PED.ID_DESPESA, PED.ID_CODIGOAPLICACAO, PED.ID_FONTERECURSO, PEI.ID_ITEM_OBJETO, PE.CD_FORNECEDOR, PE.ID_PROCESSOLICITATORIO,PE.ORDEM) AS PE")
        lstr_SQL.AppendLine("")
        lstr_SQL.AppendLine("	ON PE.ID_DESPESA = D.ID")
        lstr_SQL.AppendLine("   AND PE.ID_CODIGOAPLICACAO = CA.ID")
        lstr_SQL.AppendLine("   AND PE.ID_FONTERECURSO = FR.ID")
        lstr_SQL.AppendLine("   AND PE.ID_ITEM_OBJETO = IO.ID")
        lstr_SQL.AppendLine("   AND PE.ID_PROCESSOLICITATORIO = PL.PKID")
        lstr_SQL.AppendLine("   AND PE.ORDEM = CP.Ordem")
        lstr_SQL.AppendLine("WHERE TE.CODIGO = " & CStr(2))

        ' Because of the LEFT JOIN, items with no matching pedido count as 0 here and are dropped
        ' unless ADJUDICADO is negative; in the 75.00 example a total of 80 is listed, while
        ' exactly 75 is not, since the comparison is strict.
        lstr_SQL.AppendLine("AND  COALESCE(PE.VALOR_UNITARIO,0) > ROUND((cast(id.VALOR_ESTIMADO As Decimal(18,8)) * cast(CP.vlCotacaoProposta As Decimal(18,8)) / cast(IO.vlCotacaoItem As Decimal(18,8))),2) ")




        Me.glfContainer.LoadFromSQL(lstr_SQL.ToString, Nothing, 0, False)
    End Sub
End Class

''' <summary>
''' Turns the processes in a container into a parenthesized SQL subquery that returns the distinct
''' material codes from those processes' object items or from their linked price tables.
''' </summary>
Public Class clsPregaoEletronicoComum

    Public Shared Function ObterSQLFornecedoresVersusItens(listaProcessos As SULibrary.clsContainer, Optional desconsiderarErroEnvio As Boolean = False) As String
        Dim listaIDProcessos As New List(Of Integer)

        listaProcessos.MoveFirst()
        While Not listaProcessos.EOF
            ' When desconsiderarErroEnvio is True, rows whose ErroEnvio is True are skipped;
            ' otherwise every row is taken.
            If Not desconsiderarErroEnvio OrElse listaProcessos.FieldByName("ErroEnvio").AsBoolean = False Then
                listaIDProcessos.Add(listaProcessos.FieldByName("ID_PROCESSO").AsInteger)
            End If

            listaProcessos.MoveNext()
        End While

        Dim listaIDProcessosString = String.Join(",", listaIDProcessos)
        ' IDs 12 and 15 give "12,15". An empty selection becomes IN (0), which keeps the SQL
        ' valid.
        If String.IsNullOrEmpty(listaIDProcessosString) Then
            listaIDProcessosString = "0"
        End If

        Return $"
            (
                select DISTINCT ItemObjeto.cdMaterial
                from ItemObjeto
                where ItemObjeto.ID_ProcessoLicitatorio in ({listaIDProcessosString})

                UNION

                select DISTINCT TPI.cd_Produto as cdMaterial 
                from Tabela_Preco_Processo TPP
                inner join Tabela_Preco_Item TPI on TPI.FK_Tabela_Preco = TPP.FK_Tabela_Preco
                where TPP.FK_Processo_Licitatorio in ({listaIDProcessosString})
            )"
    End Function


End Class

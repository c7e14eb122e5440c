' Builds the list of management units, each with its postings, from one query joining LOTACAO to
' DORVOLIX_PARAMETRIZACAO_UG and ORGANOGRAMA. Rows are folded into the list by unit code, so each
' unit appears once and gathers one posting per row. The recordset is read forward only and closed
' in Finally, even when reading fails.
Imports GP.Dominio
Imports SULibrary

Public Class UnidadeGestoraDao
    Inherits BaseDAO

    Public Sub New(conexaoBanco As VBLibrary.DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    ''' <summary>
    ''' Carrega as unidades gestoras e lotações
    ''' </summary>
    Public Function Carregar() As List(Of UnidadeGestora)
        Dim sql As String

        ' Only postings that have a row in DORVOLIX_PARAMETRIZACAO_UG for the same organogram, and
        ' whose organogram has a main start date, are returned.
        sql =
            "
SELECT
	LOT.cdLotacao,
	PUG.CD_UNIDADE_GESTORA,
	Org.cdOrganograma
FROM LOTACAO LOT
    INNER JOIN DORVOLIX_PARAMETRIZACAO_UG PUG On PUG.CD_LOTACAO = LOT.cdLotacao And PUG.CD_ORGANOGRAMA = LOT.cdOrganograma
    INNER JOIN ORGANOGRAMA ORG ON ORG.cdOrganograma = LOT.cdOrganograma
WHERE NOT ORG.DT_INICIO_PRINCIPAL IS NULL
"

        Dim rst As VBLibrary.DAORecordset
        Dim unidadeGestora As UnidadeGestora
        Dim vUnidadeGestoraAtual As String
        Dim lista As New List(Of UnidadeGestora)()

        Try

            ' rst is filled through this call's argument. If the call fails first, rst stays
            ' Nothing and reaches the Finally block in that state.
            supConsultaSQL(sql, VBLibrary.Enumeradores.emConsulta.emSQLPadrao, Conexao, rst)

            While Not (rst.EOF)
                vUnidadeGestoraAtual = CType(rst.Item("CD_UNIDADE_GESTORA").Value, String).ToString
                ' A linear search over the units built so far, so rows need not arrive sorted by
                ' unit. For example, rows (U1,10), (U2,11), (U1,12) give U1 with postings 10 and
                ' 12, and U2 with posting 11.
                unidadeGestora = lista.Where(Function(x) x.Codigo = vUnidadeGestoraAtual).FirstOrDefault()

                If (unidadeGestora Is Nothing) Then
                    unidadeGestora = New UnidadeGestora() With {
                        .Codigo = vUnidadeGestoraAtual
                    }
                    lista.Add(unidadeGestora)
                End If

                ' No duplicate check is made, so a posting returned twice by the join is added
                ' twice.
                unidadeGestora.Lotacoes.Add(New UnidadeGestoraLotacao() With {
                    .Codigo = CInt(rst.Item("cdLotacao").Value),
                    .Organograma = CInt(rst.Item("cdOrganograma").Value)
                })
                rst.MoveNext()
            End While

        Finally
            ' The check covers the case where the query failed before rst was assigned.
            If rst IsNot Nothing Then
                rst.Close()
            End If
        End Try

        Return lista
    End Function

End Class

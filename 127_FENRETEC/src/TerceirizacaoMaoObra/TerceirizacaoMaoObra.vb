' Reads outsourced-labour payment items from the "GP" database and checks them for missing fields.
' Open casts its parameters and hands them to ObterTerceirizacaoMaoObra. That method fills one SQL
' template with date ranges, runs a Dapper query for each bimester and for an optional retroactive
' range, and passes each result to ProcessarDados. ProcessarDados copies the rows into the shared
' listDadosDominio field with running IdRetorno numbers. TerceirizacaoMaoObraCritica then turns
' each missing value in that list into a Critica.
Imports System.Text
Imports Dapper
Imports FENRETEC.GP
Imports FENRETEC.A80
Imports FENRETEC.Critica
Imports FENRETEC.Eventos
Imports FENRETEC.GPComum

Namespace TerceirizacaoMaoObra

    ''' <summary>
    ''' Dapper maps the query's columns onto these properties by name. sqPagamento has no matching
    ''' property, so it is not kept. AnoMes is never selected, so it stays 0 on rows read from the
    ''' database.
    ''' </summary>
    Public Class TerceirizacaoMaoObra
        Property IdRetorno As Integer
        Property AnoMes As Integer
        Property NomePosto As String
        Property QuantidadePostos As Integer
        Property ValorDespesaLiquidada As Decimal
        Property cdEntidade As Integer
        Property DtPagamento As DateTime

    End Class

    Public Class TerceirizacaoMaoObraDAO
        Inherits Torravo.AdmDados.Common.DAO.AbstractDAO(Of TerceirizacaoMaoObra)

        ''' <summary>
        ''' Instance field shared by ObterTerceirizacaoMaoObra and ProcessarDados. It keeps its
        ''' contents between calls on the same DAO instance.
        ''' </summary>
        Private Property listDadosDominio As New List(Of TerceirizacaoMaoObra)

        ''' <summary>
        ''' DirectCast throws if Params is not a ParametrosMetodoOpen. A Nothing argument passes the
        ''' cast and then fails when ListaBimestres is read.
        ''' </summary>
        Public Overrides Function Open(Optional Params As Object = Nothing) As List(Of TerceirizacaoMaoObra)
            Dim ParametrosMetodoOpen As ParametrosMetodoOpen = DirectCast(Params, ParametrosMetodoOpen)
            Return ObterTerceirizacaoMaoObra(ParametrosMetodoOpen)
        End Function

        Public Function ObterTerceirizacaoMaoObra(parametros As ParametrosMetodoOpen) As List(Of TerceirizacaoMaoObra)
            Dim query As New StringBuilder
            ' {0} and {1} are filled by String.Format with date literals from
            ' Utils.BuscarStringDataSQL. BETWEEN includes both end dates.
            query.AppendLine(" SELECT  EEPagto.dtpagamento   ")
            query.AppendLine("        ,EEDesPagto.dsItem NomePosto     ")
            query.AppendLine("        ,EEDesPagto.Qtde as QuantidadePostos           ")
            query.AppendLine("        ,EEDesPagto.vlItem ValorDespesaLiquidada   ")
            query.AppendLine("        ,EEPagto.cdEntidade                        ")
            query.AppendLine("        ,EEPagto.sqPagamento                       ")
            query.AppendLine("   FROM EntidadeExternaPagamento EEPagto           ")
            ' Only payments whose entity has tpInscricao 1 are kept. The LEFT JOIN still returns
            ' payments without a description row; their description columns come back empty, and
            ' ObterCriticas flags them.
            query.AppendLine("  INNER JOIN  entidadeExterna EE on EE.CdEntidade =  EEPagto.cdEntidade   ")
            query.AppendLine("                                                    AND EE.tpInscricao = 1 ")
            query.AppendLine("  LEFT  JOIN  EntidadeExternaDescPagto EEDesPagto ON EEDesPagto.cdEntidade = EEPagto.cdEntidade     ")
            query.AppendLine("                                                 AND EEDesPagto.sqPagamento =  EEPagto.sqPagamento  ")
            query.AppendLine(" 									            AND EEDesPagto.dtPagamento = EEPagto.dtPagamento   ")
            ' Keeps only payments marked inEnviarTCE = 1, matched on entity, payment date and
            ' sequence.
            query.AppendLine(" INNER JOIN  DORVOLIX_EntidadeExternaPagamento TCEEEPato on  TCEEEPato.cdEntidade = EEPagto.cdEntidade  ")
            query.AppendLine("                                              	And TCEEEPato.dtPagamento =   EEPagto.dtPagamento  ")
            query.AppendLine("													And TCEEEPato.sqPagamento =   EEPagto.sqPagamento ")
            query.AppendLine("											        And TCEEEPato.inEnviarTCE =   1      	          ")
            query.AppendLine(" WHERE EEPagto.dtPagamento between '{0}' and '{1}'                                                 ")


            ' Runs one query per bimester. Each pass clears the list first, so after the loop it
            ' holds only the rows of the last bimester.
            For Each dataInicioFim In parametros.ListaBimestres
                Dim sql As String = String.Empty
                listDadosDominio.Clear()
                Dim bimestre As New GPComum.Bimestre(dataInicioFim.Numero)

                sql = String.Format(query.ToString, Utils.BuscarStringDataSQL(dataInicioFim.DataInicio), Utils.BuscarStringDataSQL(dataInicioFim.DataFim))
                Dim lista As List(Of TerceirizacaoMaoObra)
                ' Opens a new connection for each query. Using closes it even if the query throws.
                Using conn As New SqlClient.SqlConnection(Utils.ObterStringConexaoParaDapper(Me.GetConnection("GP")))
                    lista = conn.Query(Of TerceirizacaoMaoObra)(sql.ToString).ToList
                End Using
                ' The current count is the numbering offset. After Clear it is 0, so three rows
                ' get IdRetorno 1, 2 and 3.
                ProcessarDados(lista, listDadosDominio.Count)

            Next

            ' The retroactive range runs only when CompetenciaDeRetroativa is a date other than
            ' the default DateTime. Its rows are appended with continued numbering: if the loop
            ' left 5 rows, they get 6, 7 and so on.
            If IsDate(parametros.CompetenciaDeRetroativa) AndAlso parametros.CompetenciaDeRetroativa <> CDate(Nothing) Then
                Dim sql As String = String.Empty

                sql = String.Format(query.ToString, Utils.BuscarStringDataSQL(parametros.CompetenciaDeRetroativa), Utils.BuscarStringDataSQL(parametros.CompetenciaAteRetroativa))
                Dim lista As List(Of TerceirizacaoMaoObra)
                Using conn As New SqlClient.SqlConnection(Utils.ObterStringConexaoParaDapper(Me.GetConnection("GP")))
                    lista = conn.Query(Of TerceirizacaoMaoObra)(sql.ToString).ToList
                End Using
                ProcessarDados(lista, listDadosDominio.Count)
                Return listDadosDominio
            Else
                Return listDadosDominio
            End If
        End Function

        ''' <summary>
        ''' Each row is copied into a new object whose IdRetorno is idRetorno plus its 1-based
        ''' position in lstDados.
        ''' </summary>
        Private Sub ProcessarDados(lstDados As List(Of TerceirizacaoMaoObra), idRetorno As Integer)
            Dim contador As Integer = idRetorno
            For Each dominio In lstDados
                contador += 1
                Dim modelDominio As New TerceirizacaoMaoObra With {
                    .IdRetorno = contador,
                    .AnoMes = dominio.AnoMes,
                    .NomePosto = dominio.NomePosto,
                    .QuantidadePostos = dominio.QuantidadePostos,
                    .ValorDespesaLiquidada = dominio.ValorDespesaLiquidada,
                    .DtPagamento = dominio.DtPagamento,
                    .cdEntidade = dominio.cdEntidade
                }
                listDadosDominio.Add(modelDominio)
            Next
        End Sub
    End Class

    Public Class TerceirizacaoMaoObraCritica

        ''' <summary>
        ''' Builds one Critica for each missing field, so a record can produce up to four. An empty
        ''' list returns an empty result.
        ''' </summary>
        Public Shared Function ObterCriticas(pList As List(Of TerceirizacaoMaoObra)) As List(Of Critica.Critica)
            Dim listaCriticas As New List(Of Critica.Critica)

            For Each dominio In pList
                ' A default DtPagamento is reported as a missing Ano/Mês.
                If dominio.DtPagamento = CDate(Nothing) Then
                    Dim Critica = New Critica.Critica
                    Critica.Arquivo = "TerceirizacaoMaoObra.txt"
                    Critica.Mensagem = $"Entidade {dominio.cdEntidade} não possui Ano/Mês informado."
                    listaCriticas.Add(Critica)
                End If
                ' In Visual Basic, a Nothing string compares equal to String.Empty, so a null
                ' NomePosto is flagged too.
                If dominio.NomePosto = String.Empty Then
                    Dim Critica = New Critica.Critica
                    Critica.Arquivo = "TerceirizacaoMaoObra.txt"
                    Critica.Mensagem = $"Entidade código {dominio.cdEntidade} não possui nome do posto de trabalho/Categoria/Funções informado para data de pagamento {dominio.DtPagamento.ToString("dd/MM/yyyy")}."
                    listaCriticas.Add(Critica)
                End If
                ' Comparing an Integer with Nothing tests for 0, so a quantity of zero is flagged
                ' the same as an absent one.
                If dominio.QuantidadePostos = Nothing Then
                    Dim Critica = New Critica.Critica
                    Critica.Arquivo = "TerceirizacaoMaoObra.txt"
                    Critica.Mensagem = $"Entidade código {dominio.cdEntidade} não possui quantidade de postos de trabalho/Categoria/Funções informado para data de pagamento {dominio.DtPagamento.ToString("dd/MM/yyyy")}."
                    listaCriticas.Add(Critica)
                End If
                ' The same applies here: a Decimal value of 0 counts as missing.
                If dominio.ValorDespesaLiquidada = Nothing Then
                    Dim Critica = New Critica.Critica
                    Critica.Arquivo = "TerceirizacaoMaoObra.txt"
                    Critica.Mensagem = $"Entidade código {dominio.cdEntidade} não possui valor da despesa líquida informado para data de pagamento {dominio.DtPagamento.ToString("dd/MM/yyyy")}."
                    listaCriticas.Add(Critica)
                End If
            Next
            Return listaCriticas
        End Function

    End Class
End Namespace

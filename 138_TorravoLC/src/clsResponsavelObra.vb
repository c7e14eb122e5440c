' Reads, replaces and deletes the RESPONSAVEL_OBRA rows of a work, checks whether responsibles
' exist, and turns them into timeline entries. Lista builds one object per row and adds auxiliary
' display data from clsResponsavelObraAuxRepository. Grava deletes every existing row for the work
' through Exclui and then batch-inserts the given list, so the list replaces the stored set. The
' query methods catch errors, show them through modTrataErrosCompat and then return the type's
' default value.
Imports System.Text
Imports [AS].Comum

Public Class clsResponsavelObra

    Public Property ID As Long
    Public Property IdResponsavel As Integer
    Public Property IdObra As Integer
    Public Property NrARTRRT As Long
    Public Property TpResponsabilidade As Integer
    Public Property DtInicio As DateTime
    Public Property IdIntegranteConselhoProf As Integer

    ''' <summary>
    ''' Filled only by Lista, one repository call per row. atribuiItemListaLinhaTempoObra reads it
    ''' for its detail lines.
    ''' </summary>
    Public Property dadosAuxResponsavel As clsResponsavelObraAuxObj

    ''' <summary>
    ''' Returns True when any RESPONSAVEL_OBRA row has the given ID_RESPONSAVEL, in any work. If an
    ''' error is shown, the function falls through and returns False.
    ''' </summary>
    Public Function EhResponsavelPorObra(ByVal pIDResposavel As Integer) As Boolean

        Try
            Dim strSQL As New StringBuilder(String.Empty)

            strSQL.Append(" SELECT 1 ")
            strSQL.Append("  FROM ")
            strSQL.Append("  RESPONSAVEL_OBRA ")
            strSQL.Append("  WHERE ")
            strSQL.Append(String.Format(" RESPONSAVEL_OBRA.ID_RESPONSAVEL = {0} ", pIDResposavel))

            Return clsSQL.ConsultaTemRegistros(strSQL.ToString)

        Catch ex As Exception
            modTrataErrosCompat.ExibeException()
        End Try
    End Function

    ''' <summary>
    ''' Joins OBRA to RESPONSAVEL_OBRA and returns True when any work of the given
    ''' ID_PROCESSO_LICITATORIO has at least one responsible. If an error is shown, it returns
    ''' False.
    ''' </summary>
    Public Shared Function TemResponsavelObra(ByVal pIDProcesso As Integer) As Boolean
        Try
            Dim strSQL As New StringBuilder(String.Empty)

            strSQL.Append(" SELECT 1 ")
            strSQL.Append("  FROM ")
            strSQL.Append("  OBRA, RESPONSAVEL_OBRA ")
            strSQL.Append("  WHERE ")
            strSQL.Append("  OBRA.ID = RESPONSAVEL_OBRA.ID_OBRA AND ")
            strSQL.Append(String.Format(" OBRA.ID_PROCESSO_LICITATORIO = {0} ", pIDProcesso))

            Return clsSQL.ConsultaTemRegistros(strSQL.ToString)

        Catch ex As Exception
            modTrataErrosCompat.ExibeException()
        End Try
    End Function

    ''' <summary>
    ''' Returns every responsible of the given work, in whatever order the query yields. On error
    ''' the exception is shown and the function returns Nothing instead of a list, so callers that
    ''' iterate the result would fail.
    ''' </summary>
    Public Shared Function Lista(ByVal pIDObra As Integer) As List(Of clsResponsavelObra)
        Dim strSql As New StringBuilder(String.Empty)
        Dim Retorno As New List(Of clsResponsavelObra)
        Try

            strSql.AppendLine("Select ID, ")
            strSql.AppendLine("       ID_OBRA, ")
            strSql.AppendLine("       ID_RESPONSAVEL, ")
            strSql.AppendLine("       CODIGO_TIPO_RESPONSABILIDADE,")
            strSql.AppendLine("       NUMERO_ART_RRT,")
            strSql.AppendLine("       DATA_INICIO")
            strSql.AppendLine(" FROM ")
            strSql.AppendLine(" RESPONSAVEL_OBRA ")
            strSql.AppendLine(" WHERE")
            strSql.AppendLine(String.Format(" ID_OBRA = {0}", pIDObra))

            With New clsQuery(strSql.ToString)
                .Open()
                .Iterate(
                    Sub()

                        Dim ItemResponsavelObra As New clsResponsavelObra

                        ItemResponsavelObra.ID = .Field("ID").AsInteger
                        ItemResponsavelObra.IdObra = .Field("ID_OBRA").AsInteger
                        ItemResponsavelObra.IdResponsavel = .Field("ID_RESPONSAVEL").AsInteger
                        ItemResponsavelObra.TpResponsabilidade = .Field("CODIGO_TIPO_RESPONSABILIDADE").AsInteger
                        ' NUMERO_ART_RRT is read as a raw value and converted with CLng, so the
                        ' column must hold a number.
                        ItemResponsavelObra.NrARTRRT = CLng(.Field("NUMERO_ART_RRT").Value)
                        ItemResponsavelObra.DtInicio = .Field("DATA_INICIO").AsDate

                        ' The auxiliary lookup is keyed by this row's ID, which adds one extra
                        ' lookup per responsible.
                        ItemResponsavelObra.dadosAuxResponsavel = clsResponsavelObraAuxRepository.RetornaDadosAuxiliaresResponsavelObra(.Field("ID").AsInteger)

                        Retorno.Add(ItemResponsavelObra)

                    End Sub)
            End With

            Return Retorno

        Catch ex As Exception
            modTrataErrosCompat.ExibeException()
        End Try
    End Function

    Private Function FunSQLPadrao() As String
        Try
            Dim strSQL As New StringBuilder(String.Empty)
            Return strSQL.ToString

        Catch ex As Exception
            modTrataErrosCompat.ExibeException()
        End Try
    End Function

    ''' <summary>
    ''' Collects the ID of each row of the work into DAO instances, then removes them in one
    ''' ExcluiLote call. A work with no rows passes an empty batch.
    ''' </summary>
    Public Sub Exclui(ByVal pIDObra As Integer)
        Dim ListaDao As New List(Of clsBaseDAO)
        With New clsQuery("SELECT ID FROM RESPONSAVEL_OBRA WHERE ID_OBRA = " & pIDObra)
            .Open()
            .Iterate(Sub() ListaDao.Add(New clsDAO_RESPONSAVEL_OBRA(.Field("ID").AsInteger)))
        End With
        clsBaseDAOServices.ExcluiLote(ListaDao)
    End Sub

    ''' <summary>
    ''' Requires at least one item, because the first item's IdObra decides which rows are deleted
    ''' before inserting. All items are expected to belong to that same work.
    ''' </summary>
    Public Sub Grava(pListaResponsavelObra As List(Of clsResponsavelObra))
        Exclui(pListaResponsavelObra(0).IdObra)

        Dim listaBasedDao As New List(Of clsBaseDAO)

        ' ID is not copied, so each DAO is a new record and does not update an old one.
        For Each item In pListaResponsavelObra

            Dim responsavelObraDao As New clsDAO_RESPONSAVEL_OBRA

            responsavelObraDao.ID_OBRA = item.IdObra
            responsavelObraDao.CODIGO_TIPO_RESPONSABILIDADE = item.TpResponsabilidade
            responsavelObraDao.ID_RESPONSAVEL = item.IdResponsavel
            responsavelObraDao.DATA_INICIO = item.DtInicio
            responsavelObraDao.NUMERO_ART_RRT = item.NrARTRRT
            responsavelObraDao.ID_INTEGRANTE_CONSELHO_PROF = item.IdIntegranteConselhoProf

            listaBasedDao.Add(responsavelObraDao)

        Next

        ' The whole list is written in one batch after the earlier delete.
        clsBaseDAOServices.GravaLote(listaBasedDao)
    End Sub

    ''' <summary>
    ''' Creates one timeline entry per responsible, dated by DtInicio, with five detail lines. A
    ''' work with no responsibles gives an empty list.
    ''' </summary>
    Public Shared Function atribuiItemListaLinhaTempoObra(idObra As Integer) As List(Of clsItemLinhaTempo)
        Dim itemLinhaTempo As clsItemLinhaTempo
        Dim lista As New List(Of clsItemLinhaTempo)
        Dim listaResponsavelObra As List(Of clsResponsavelObra)
        listaResponsavelObra = clsResponsavelObra.Lista(idObra)
        For Each item In listaResponsavelObra
            itemLinhaTempo = New clsItemLinhaTempo
            itemLinhaTempo.Data = item.DtInicio
            itemLinhaTempo.Descricao = "Responsável pela Obra"
            ' Depends on dadosAuxResponsavel having been filled by Lista for every item.
            itemLinhaTempo.ListaDetalhamentoItem.Add(String.Format("Responsável:{0} - {1} ", item.dadosAuxResponsavel.CdIntegrante, item.dadosAuxResponsavel.DsResponsavel))
            ' The start date is shown as day/month/four-digit year, with leading zeros.
            itemLinhaTempo.ListaDetalhamentoItem.Add(String.Format("Data Início: {0}", Format(item.DtInicio, "dd/MM/yyyy")))
            itemLinhaTempo.ListaDetalhamentoItem.Add(String.Format("Tipo Responsabilidade: {0}", item.dadosAuxResponsavel.DsResponsabilidade))
            itemLinhaTempo.ListaDetalhamentoItem.Add(String.Format("Conselho Profissional: {0}", item.dadosAuxResponsavel.CdConselhoProfissional))
            itemLinhaTempo.ListaDetalhamentoItem.Add(String.Format("ART/RRT: {0}", item.NrARTRRT))
            lista.Add(itemLinhaTempo)
        Next
        Return lista
    End Function

End Class

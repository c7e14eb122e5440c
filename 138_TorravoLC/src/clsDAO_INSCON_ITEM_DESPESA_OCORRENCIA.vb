' Maps INSCON_ITEM_DESPESA_OCORRENCIA rows, which record a dated quantity and value of one
' occurrence against an item-despesa row. The value constructor can adopt the newest stored row
' for the same item-despesa and date, taking over its ID and occurrence. Shared methods delete
' these rows by process, by process, year and occurrence, or by item-despesa, and move the date of
' the process's code-6 occurrences. Deleting them unblocks the delete in
' clsDAO_INSCON_ITEM_DESPESA that spares rows still referenced here. ORDEM_CLASSIFICACAO_PROPOSTA
' is filled only by callers for report use.
Imports System.Text
Imports [AS].Comum
Imports VBLibrary

Public Class clsDAO_INSCON_ITEM_DESPESA_OCORRENCIA
    Inherits clsBaseDAO

#Region "Propriedades"

    <AttributeCampoLog(True, True), _
    AttributeCampoGravaExclui(), _
    AttributeHash()> _
    Public Property ID_INSCON_ITEM_DESPESA As Integer

    <AttributeCampoLog(True, True), _
    AttributeCampoGravaExclui(), _
    AttributeHash()> _
    Public Property ID_INSCON_OCORRENCIA As Integer

    <AttributeCampoLog(True, False), _
    AttributeCampoGravaExclui(), _
    AttributeHash()> _
    Public Property DATA As Date

    <AttributeCampoLog(True, False), _
    AttributeCampoGravaExclui(), _
    AttributeHash()> _
    Public Property QUANTIDADE As Decimal

    <AttributeCampoLog(True, False), _
    AttributeCampoGravaExclui(), _
    AttributeHash()> _
    Public Property VALOR As Decimal

    ''' <summary>
    ''' Ordem que indica em qual objeto da ocorrência 7 (Vencedores da Classificação) a proposta está com preço mais baixo.
    ''' Considerando todos os Preços da proposta
    ''' </summary>
    ''' <remarks>Campo auxiliar ao relatório InsconFl035 não gravado ou excluido no banco, aqui é preenchido para uso/calculo no relatório</remarks>
    <AttributeCampoGravaExclui()> _
    Public Property ORDEM_CLASSIFICACAO_PROPOSTA As Int16

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "INSCON_ITEM_DESPESA_OCORRENCIA"
        End Get
    End Property
#End Region

#Region "Construtores"

    Public Sub New()

    End Sub

    Public Sub New(pID As Integer)
        InicializaPorID(pID)
    End Sub

    Public Sub New(pID_INSCON_ITEM_DESPESA As Integer, pID_INSCON_OCORRENCIA As Integer, pDATA As Date, pQUANTIDADE As Decimal, pVALOR As Decimal, pConsultaBanco As Boolean)
        _ID_INSCON_ITEM_DESPESA = pID_INSCON_ITEM_DESPESA
        _ID_INSCON_OCORRENCIA = pID_INSCON_OCORRENCIA
        _DATA = pDATA
        _QUANTIDADE = pQUANTIDADE
        _VALOR = pVALOR

        ' The match is by item-despesa and DATA only, not by occurrence. TOP 1 with ORDER BY ID
        ' DESC takes the newest. For example, rows ID 10 (code 4) and ID 15 (code 7) on the same
        ' date: ID 15 is picked, its code is 7, so nothing is adopted and the passed occurrence
        ' stays.
        If pConsultaBanco Then
            Using cmd As New clsQuery
                cmd.QueryFlags = DAOQueryFlags.dbSQLPassThrough
                cmd.Append("select TOP 1 ItDespOc.*, Oc.CODIGO as OC_COD from InsCon_Item_Despesa_Ocorrencia ItDespOc")
                cmd.Append("left join InsCon_Ocorrencia Oc on Oc.ID = ItDespOc.ID_InsCon_Ocorrencia")
                cmd.Append(String.Format(" WHERE ItDespOc.ID_INSCON_ITEM_DESPESA = {0}", pID_INSCON_ITEM_DESPESA))
                cmd.Append(String.Format("  AND ItDespOc.DATA = {0}", clsSQL.DataToSQL(pDATA)))
                cmd.Append(" ORDER BY ItDespOc.ID DESC")
                cmd.Open()

                ' A stored row whose occurrence CODIGO is 7 is never adopted. The left join lets a
                ' row with no matching occurrence still be read.
                If Not cmd.EOF AndAlso Not cmd.Field("OC_COD").AsInteger = 7 Then
                    glfID = cmd.Field("ID").AsInteger
                    ' The stored occurrence replaces the one passed in, so the object then
                    ' describes the existing row.
                    _ID_INSCON_OCORRENCIA = cmd.Field("ID_INSCON_OCORRENCIA").AsInteger
                End If
            End Using
        End If
    End Sub
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Reaches the process through both INSCON_ITEM_DESPESA and INSCON_DESPESA. It must therefore
    ''' run before either parent's process-wide delete.
    ''' </summary>
    Public Shared Sub ExcluiTodosProcesso(pIdProcesso As Integer)
        clsSQL.Executa(String.Empty & _
                       " DELETE IIDO" & _
                       " FROM INSCON_ITEM_DESPESA_OCORRENCIA IIDO" & _
                       " INNER JOIN INSCON_ITEM_DESPESA IID ON IID.ID = IIDO.ID_INSCON_ITEM_DESPESA" & _
                       " INNER JOIN INSCON_DESPESA ID ON ID.ID = IID.ID_INSCON_DESPESA" & _
                       " WHERE ID.ID_PROCESSOLICITATORIO = " & pIdProcesso)
    End Sub

    ''' <summary>
    ''' All three filters must match. Only the given occurrence's rows, for item-despesas of that
    ''' process whose DESPESA has that DTANO, are removed.
    ''' </summary>
    Public Shared Sub Exclui(pIdProcessoLicitatorio As Integer, pAnoExercicio As Int16, pID_Ocorrencia As Integer)
        clsSQL.Executa(String.Empty & _
                       " DELETE IC_IDO" & _
                       " FROM INSCON_ITEM_DESPESA_OCORRENCIA IC_IDO" & _
                       " INNER JOIN INSCON_ITEM_DESPESA IC_ID ON IC_ID.ID = IC_IDO.ID_INSCON_ITEM_DESPESA" & _
                       " INNER JOIN INSCON_DESPESA IC_D ON IC_D.ID = IC_ID.ID_INSCON_DESPESA" & _
                       " INNER JOIN DESPESA DE ON DE.ID = IC_D.ID_DESPESA" & _
                       " WHERE IC_D.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio & _
                       "   AND DE.DTANO = " & pAnoExercicio & _
                       "   AND IC_IDO.ID_INSCON_OCORRENCIA = " & pID_Ocorrencia)
    End Sub

    ''' <summary>
    ''' Clears every occurrence of one item-despesa. This lets the process-and-year delete in
    ''' clsDAO_INSCON_ITEM_DESPESA remove that item-despesa afterwards.
    ''' </summary>
    Public Shared Sub Exclui(pID_INSCON_ITEM_DESPESA As Integer)
        clsSQL.Executa(String.Empty & _
                      " DELETE FROM INSCON_ITEM_DESPESA_OCORRENCIA " & _
                      " WHERE ID_INSCON_ITEM_DESPESA = " & pID_INSCON_ITEM_DESPESA)
    End Sub

    ''' <summary>
    ''' Altera data de ocorrência de do cancelamento de item proposta para a data informada para todos itens de despesa do Processo.
    ''' </summary>
    ''' <param name="pIdProcessoLicitatorio">Id do Processo licitatório informado</param>
    ''' <param name="pData">Data que será alterada que foi definida para data de homologação</param>
    Public Shared Sub AlteraDataOcorrenciaHomologacao(pIdProcessoLicitatorio As Integer, pData As Date)

        ' Changes only rows whose INSCON_OCORRENCIA.CODIGO is 6 across all item-despesas of the
        ' process. The date literal comes from clsSQL.DataToSQL.
        Dim _comando As New System.Text.StringBuilder(String.Empty)

        _comando.AppendLine(" UPDATE IIDO ")
        _comando.AppendLine(String.Format("   SET IIDO.DATA = {0}", clsSQL.DataToSQL(pData)))
        _comando.AppendLine("  FROM INSCON_ITEM_DESPESA_OCORRENCIA IIDO ")
        _comando.AppendLine("  INNER JOIN INSCON_ITEM_DESPESA IID ON IID.ID = IIDO.ID_INSCON_ITEM_DESPESA")
        _comando.AppendLine("  INNER JOIN INSCON_DESPESA ID ON ID.ID = IID.ID_INSCON_DESPESA")
        _comando.AppendLine("  INNER JOIN INSCON_OCORRENCIA IO ON IO.ID = IIDO.ID_INSCON_OCORRENCIA")
        _comando.AppendLine(String.Format(" WHERE ID.ID_PROCESSOLICITATORIO = {0}", pIdProcessoLicitatorio))
        _comando.AppendLine(String.Format("   AND IO.CODIGO = {0}", CShort(6)))

        clsSQL.Executa(_comando.ToString)

    End Sub

#End Region

End Class

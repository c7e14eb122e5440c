' Maps INSCON_ITEM_OCORRENCIA rows, each a dated quantity and unit value of one occurrence on an
' item. Of the three filled constructors, one can match a stored item-and-occurrence pair to take
' its ID. Another takes every field, ID included, from a row already read by
' clsDAO_INSCON_ITEM_OCORRENCIALista. Shared methods remove all rows of a process and move the
' date of its code-4 occurrences.
Imports System.Linq
Imports System.Text
Imports [AS].Comum
Imports VBLibrary

Public Class clsDAO_INSCON_ITEM_OCORRENCIA
    Inherits clsBaseDAO

#Region "Propriedades"

    ''' <summary>
    ''' Stored as Long, so values read elsewhere as Integer widen into it.
    ''' </summary>
    <AttributeCampoLog(True, False), _
    AttributeCampoGravaExclui(), _
    AttributeHash()> _
    Public Property ID_INSCON_OCORRENCIA As Long  'alterado para Long por causa dos Id Fic do AutoInsert

    <AttributeCampoLog(True, False), _
    AttributeCampoGravaExclui(), _
    AttributeHash()> _
    Public Property ID_INSCON_ITEM As Integer

    <AttributeCampoLog(True, True), _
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
    Public Property VALOR_UNITARIO As Decimal

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "INSCON_ITEM_OCORRENCIA"
        End Get
    End Property
#End Region

#Region "Construtores"

    Public Sub New()

    End Sub

    Public Sub New(pID_INSCON_ITEM As Integer, pID_INSCON_OCORRENCIA As Long, pDATA As Date, pQUANTIDADE As Decimal, pVALOR_UNITARIO As Decimal, pConsultaBanco As Boolean)
        _ID_INSCON_ITEM = pID_INSCON_ITEM
        _ID_INSCON_OCORRENCIA = pID_INSCON_OCORRENCIA
        _DATA = pDATA
        _QUANTIDADE = pQUANTIDADE
        _VALOR_UNITARIO = pVALOR_UNITARIO

        ' Matches on item and occurrence together, not on date. A stored row with another DATA
        ' still supplies its ID, while DATA, QUANTIDADE and VALOR_UNITARIO keep the passed values.
        If pConsultaBanco Then
            Dim _rs As DAORecordset
            Dim _comando As New System.Text.StringBuilder(String.Empty)

            _comando.AppendLine(MontaSqlConsulta)
            _comando.AppendLine(String.Format(" WHERE ID_INSCON_ITEM = {0}", pID_INSCON_ITEM))
            _comando.AppendLine(String.Format("   AND ID_INSCON_OCORRENCIA = {0}", pID_INSCON_OCORRENCIA))

            clsSQL.Consulta(_comando.ToString, _rs)

            Try
                If Not _rs.EOF Then
                    glfID = _rs("ID").Value
                End If
            Finally
                ' Closed in Finally so the recordset is released even when reading ID throws.
                _rs.Close()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Construtor chamado através do método Lista.
    ''' Evita Múltiplos acessos ao banco.
    ''' </summary>
    Public Sub New(pID As Integer, pID_INSCON_ITEM As Integer, pID_INSCON_OCORRENCIA As Long, pDATA As Date, pQUANTIDADE As Decimal, pVALOR_UNITARIO As Decimal)
        ' Runs no query: all values, ID included, come from the caller's already open recordset.
        glfID = pID
        _ID_INSCON_ITEM = pID_INSCON_ITEM
        _ID_INSCON_OCORRENCIA = pID_INSCON_OCORRENCIA
        _DATA = pDATA
        _QUANTIDADE = pQUANTIDADE
        _VALOR_UNITARIO = pVALOR_UNITARIO
    End Sub
#End Region

#Region "Métodos"

    ''' <summary>
    ''' Rows are tied to the process through INSCON_ITEM, so this must run while the process's
    ''' INSCON_ITEM rows still exist.
    ''' </summary>
    Public Shared Sub ExcluiTodosProcesso(pIdProcesso As Integer)
        clsSQL.Executa(String.Empty & _
                       " DELETE IIO" & _
                       " FROM INSCON_ITEM_OCORRENCIA IIO" & _
                       "  INNER JOIN INSCON_ITEM IO ON IO.ID = IIO.ID_INSCON_ITEM" & _
                       "  WHERE IO.ID_PROCESSOLICITATORIO = " & pIdProcesso)
    End Sub

    ''' <summary>
    ''' Altera data de ocorrência de item proposta para a data informada para todos itens do Processo.
    ''' </summary>
    ''' <param name="pIdProcessoLicitatorio">Id do Processo licitatório informado</param>
    ''' <param name="pData">Data que será alterada nas Ocorrências para data de Homologação</param>
    Public Shared Sub AlteraDataOcorrenciaHomologacao(pIdProcessoLicitatorio As Integer, pData As Date)

        ' Same pattern as the item-despesa version, but here only occurrences with CODIGO 4 on
        ' items of the process get the new date.
        Dim _comando As New System.Text.StringBuilder(String.Empty)

        _comando.AppendLine(" UPDATE IIO ")
        _comando.AppendLine(String.Format("   SET IIO.DATA = {0}", clsSQL.DataToSQL(pData)))
        _comando.AppendLine("   FROM INSCON_ITEM_OCORRENCIA IIO")
        _comando.AppendLine("  INNER JOIN INSCON_ITEM II ON II.ID = IIO.ID_INSCON_ITEM")
        _comando.AppendLine("  INNER JOIN INSCON_OCORRENCIA IO ON IO.ID = IIO.ID_INSCON_OCORRENCIA")
        _comando.AppendLine(String.Format(" WHERE II.ID_PROCESSOLICITATORIO = {0}", pIdProcessoLicitatorio))
        _comando.AppendLine(String.Format("   AND IO.CODIGO = {0}", CShort(4)))

        clsSQL.Executa(_comando.ToString)

    End Sub

#End Region

End Class

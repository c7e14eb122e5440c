' Represents the link row in INSCON_RESERVA_PED_EMP_DESPESA between a reservation and a commitment
' request expense. The constructor stores both IDs and can look up the matching row to take its
' ID. The three shared routines delete links in bulk. Each filters by the reservation's process
' through a join to INSCON_RESERVA and then narrows either to one reservation or to one commitment
' request.
Option Explicit On
Option Strict On

Imports [AS].Comum
Imports VBLibrary

Public Class clsDAO_INSCON_RESERVA_PEDIDO_EMPENHO_DESPESA : Inherits clsBaseDAO

    Private _ID_PEDIDO_EMPENHO_DESPESA As Integer
    Private _ID_INSCON_RESERVA As Integer


#Region "Propriedades"

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui, AttributeHash()>
    Public Property ID_PEDIDO_EMPENHO_DESPESA() As Integer
        Get
            Return _ID_PEDIDO_EMPENHO_DESPESA
        End Get
        Set(ByVal value As Integer)
            _ID_PEDIDO_EMPENHO_DESPESA = value
        End Set
    End Property

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui, AttributeHash()>
    Public Property ID_INSCON_RESERVA() As Integer
        Get
            Return _ID_INSCON_RESERVA
        End Get
        Set(ByVal value As Integer)
            _ID_INSCON_RESERVA = value
        End Set
    End Property

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            ' The table name is shortened and differs from the class name, so hand-written SQL has
            ' to use this value.
            Return "INSCON_RESERVA_PED_EMP_DESPESA"
        End Get
    End Property

#End Region

#Region "Construtores"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' The reservation ID comes first, then the expense ID. With pConsultaBanco True, the pair is
    ''' matched against the table and the found row's ID is kept in glfID. Without a match, glfID is
    ''' not assigned.
    ''' </summary>
    Public Sub New(pID_INSCON_RESERVA As Integer, pID_PEDIDO_EMPENHO_DESPESA As Integer, ByVal pConsultaBanco As Boolean)

        Me._ID_INSCON_RESERVA = pID_INSCON_RESERVA
        Me._ID_PEDIDO_EMPENHO_DESPESA = pID_PEDIDO_EMPENHO_DESPESA

        If pConsultaBanco = True Then
            Dim rs As DAORecordset
            Dim SQL As New System.Text.StringBuilder(String.Empty)
            SQL.AppendLine(Me.MontaSqlConsulta)
            SQL.AppendLine(String.Format(" WHERE ID_INSCON_RESERVA = {0}", pID_INSCON_RESERVA))
            SQL.AppendLine(String.Format("   AND ID_PEDIDO_EMPENHO_DESPESA = {0}", pID_PEDIDO_EMPENHO_DESPESA))

            clsSQL.Consulta(SQL.ToString, rs)
            Try
                If Not rs.EOF Then Me.glfID = CInt(rs("ID").Value)
            Finally
                rs.Close()
            End Try
        End If

    End Sub

#End Region

#Region "Funções/Sub-Rotinas"

    Public Shared Sub ExcluiTodosProcesso(pIdProcessoLicitatorio As Integer)
        Dim SQL As String = ""
        SQL &= " DELETE IC_RPED FROM INSCON_RESERVA_PED_EMP_DESPESA IC_RPED " &
               " INNER JOIN INSCON_RESERVA IC_R ON(IC_R.ID = IC_RPED.ID_INSCON_RESERVA) " &
               " WHERE IC_R.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio

        clsSQL.Executa(SQL)

    End Sub

    Public Shared Sub ExcluiPorReserva(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short, pCodigoUnidadeGestora As Short, pNumeroReservaCP As Integer)
        Dim SQL As String = ""
        ' Same filter as in the occurrence delete: the four conditions identify one reservation,
        ' and only its link rows are removed.
        SQL &= " DELETE IC_RPED FROM INSCON_RESERVA_PED_EMP_DESPESA IC_RPED " &
               " INNER JOIN INSCON_RESERVA IC_R ON(IC_R.ID = IC_RPED.ID_INSCON_RESERVA) " &
               " WHERE IC_R.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio &
               "   AND IC_R.ANO_EXERCICIO = " & pAnoExercicio &
               "   AND IC_R.CODIGO_UNIDADE_GESTORA = " & pCodigoUnidadeGestora &
               "   AND IC_R.NUMERO_RESERVA_CP = " & pNumeroReservaCP

        clsSQL.Executa(SQL)

    End Sub

    Public Shared Sub ExcluiPorPedidoEmpenho(pIdProcessoLicitatorio As Integer, pIdPedidoEmpenho As Integer)
        Dim SQL As String = ""
        ' Walks from the link to its expense and from the expense to its commitment request. Every
        ' link whose expense belongs to request pIdPedidoEmpenho is removed, but only when its
        ' reservation is also in the given process.
        SQL &= " DELETE IC_RPED FROM INSCON_RESERVA_PED_EMP_DESPESA IC_RPED " &
               " INNER JOIN INSCON_RESERVA IC_R ON(IC_R.ID = IC_RPED.ID_INSCON_RESERVA) " &
               " INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID = IC_RPED.ID_PEDIDO_EMPENHO_DESPESA) " &
               " INNER JOIN PEDIDO_EMPENHO PE ON(PE.ID = PED.ID_PEDIDO_EMPENHO) " &
               " WHERE IC_R.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio &
               "   AND PE.ID = " & pIdPedidoEmpenho

        clsSQL.Executa(SQL)

    End Sub

#End Region

End Class

' Represents one INSCON_RESERVA_OCORRENCIA row, which ties an occurrence to a reservation with a
' date, a value and an optional integration movement ID. The full constructor fills the fields
' and, on request, looks up the existing row for the same reservation and occurrence pair to pick
' up its ID. Two shared routines delete rows in bulk through a join to INSCON_RESERVA, one for a
' whole process and one for a single reservation within it.
Option Strict On
Option Explicit On

Imports [AS].Comum
Imports VBLibrary

''' <summary>
''' Classe de gerada automaticamente para o acesso a tabela 'INSCON_RESERVA_OCORRENCIA'
''' </summary>
Public Class clsDAO_INSCON_RESERVA_OCORRENCIA : Inherits clsBaseDAO

    Private _ID_INSCON_OCORRENCIA As Integer
    Private _ID_INSCON_RESERVA As Integer
    Private _ID_MOVIMENTOINTEGRACAOLCCP As Nullable(Of Integer)
    Private _DATA As DateTime
    Private _VALOR As Decimal

#Region "Construtores"
    ''' <summary>
    ''' Construtor Padrão
    ''' </summary> 
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Construtor Completo
    ''' </summary> 
    Public Sub New(ByVal pID_INSCON_OCORRENCIA As Integer, ByVal pID_INSCON_RESERVA As Integer, ByVal pID_MOVIMENTOINTEGRACAOLCCP As Nullable(Of Integer), ByVal pDATA As DateTime, ByVal pVALOR As Decimal, ByVal pConsultaBanco As Boolean)

        Me._ID_INSCON_OCORRENCIA = pID_INSCON_OCORRENCIA
        Me._ID_INSCON_RESERVA = pID_INSCON_RESERVA
        ' A Nothing parameter makes the comparison Nothing, which If treats as False. So Nothing
        ' and any value of 0 or below all leave the field Nothing: 0 stays Nothing, while 15 is
        ' stored.
        If pID_MOVIMENTOINTEGRACAOLCCP > 0 Then Me._ID_MOVIMENTOINTEGRACAOLCCP = pID_MOVIMENTOINTEGRACAOLCCP

        Me._DATA = pDATA
        Me._VALOR = pVALOR


        ' Only the reservation and occurrence IDs form the match, and DATA and VALOR are not
        ' compared. When no row is found, glfID is left unassigned.
        If pConsultaBanco = True Then
            Dim rs As DAORecordset
            Dim SQL As New System.Text.StringBuilder(String.Empty)
            ' MontaSqlConsulta supplies the query head, and the WHERE conditions are appended
            ' after it on separate lines.
            SQL.AppendLine(Me.MontaSqlConsulta)
            SQL.AppendLine(String.Format(" WHERE ID_INSCON_RESERVA = {0}", _ID_INSCON_RESERVA))
            SQL.AppendLine(String.Format("   AND ID_INSCON_OCORRENCIA = {0}", pID_INSCON_OCORRENCIA))

            clsSQL.Consulta(SQL.ToString, rs)
            Try
                If Not rs.EOF Then Me.glfID = CInt(rs("ID").Value)
            Finally
                rs.Close()
            End Try
        End If

    End Sub

#End Region

#Region "Propriedades"

    <AttributeCampoGravaExclui(), AttributeHash(), AttributeCampoLog(True, True)> Public Property ID_INSCON_OCORRENCIA() As Integer
        Get
            Return _ID_INSCON_OCORRENCIA
        End Get
        Set(ByVal value As Integer)
            _ID_INSCON_OCORRENCIA = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash(), AttributeCampoLog(True, True)> Public Property ID_INSCON_RESERVA() As Integer
        Get
            Return _ID_INSCON_RESERVA
        End Get
        Set(ByVal value As Integer)
            _ID_INSCON_RESERVA = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash(), AttributeCampoLog(True, True)> Public Property ID_MOVIMENTOINTEGRACAOLCCP() As Nullable(Of Integer)
        Get
            Return _ID_MOVIMENTOINTEGRACAOLCCP
        End Get
        Set(ByVal value As Nullable(Of Integer))
            _ID_MOVIMENTOINTEGRACAOLCCP = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash(), AttributeCampoLog(True, True)> Public Property DATA() As DateTime
        Get
            Return _DATA
        End Get
        Set(ByVal value As DateTime)
            _DATA = value
        End Set
    End Property

    <AttributeCampoGravaExclui(), AttributeHash(), AttributeCampoLog(True, True)> Public Property VALOR() As Decimal
        Get
            Return _VALOR
        End Get
        Set(ByVal value As Decimal)
            _VALOR = value
        End Set
    End Property


    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "INSCON_RESERVA_OCORRENCIA"
        End Get
    End Property

#End Region

#Region "Funções/Subs"

    Public Shared Sub ExcluiTodosProcesso(ByVal pIdProcessoLicitatorio As Integer)
        Dim SQL As String = ""
        ' Removes only occurrence rows. The join to INSCON_RESERVA picks those whose reservation
        ' belongs to the given process, and the reservations themselves are not deleted.
        SQL &= " DELETE IC_RO FROM INSCON_RESERVA_OCORRENCIA IC_RO " &
               " INNER JOIN INSCON_RESERVA IC_R ON(IC_R.ID = IC_RO.ID_INSCON_RESERVA) " &
               " WHERE IC_R.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio

        clsSQL.Executa(SQL)

    End Sub

    Public Shared Sub ExcluiPorReserva(pIdProcessoLicitatorio As Integer, pAnoExercicio As Short, pCodigoUnidadeGestora As Short, pNumeroReservaCP As Integer)

        Dim SQL As String = ""
        ' Narrows the same delete to one reservation, identified within the process by exercise
        ' year, managing unit code and reservation number. All four conditions must hold.
        SQL &= " DELETE IC_RO FROM INSCON_RESERVA_OCORRENCIA IC_RO " &
               " INNER JOIN INSCON_RESERVA IC_R ON(IC_R.ID = IC_RO.ID_INSCON_RESERVA) " &
               " WHERE IC_R.ID_PROCESSOLICITATORIO = " & pIdProcessoLicitatorio &
               "   AND IC_R.ANO_EXERCICIO = " & pAnoExercicio &
               "   AND IC_R.CODIGO_UNIDADE_GESTORA = " & pCodigoUnidadeGestora &
               "   AND IC_R.NUMERO_RESERVA_CP = " & pNumeroReservaCP

        clsSQL.Executa(SQL)

    End Sub

#End Region

End Class

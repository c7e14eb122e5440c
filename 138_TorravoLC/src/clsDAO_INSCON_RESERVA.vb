' Maps one INSCON_RESERVA row: a reserve keyed by exercise year, managing-unit code and reserve
' number (or a solicitation number), tied to a procurement process and optionally to an
' INSCON_DESPESA. The three-key constructor loads the row's other columns through clsQuery. The
' full constructor takes all values and can look up only the ID, choosing between reserve and
' solicitation number and between a despesa link and none. Shared methods delete by process or by
' reserve, and can detach reserves from a despesa without deleting them.
Imports System.Text
Imports [AS].Comum
Imports VBLibrary

Public Class clsDAO_INSCON_RESERVA
    Inherits clsBaseDAO

#Region "Variáveis"

    ''' <summary>
    ''' _ID_INSCON_DESPESA is nullable; Nothing means the reserve has no INSCON_DESPESA link.
    ''' </summary>
    Private _ID_PROCESSOLICITATORIO As Integer
    Private _ID_INSCON_DESPESA As Integer?
    Private _CODIGO_UNIDADE_GESTORA As Short
    Private _ANO_EXERCICIO As Short
    Private _NUMERO_RESERVA_CP As Integer
    Private _NUMERO_SOLICITACAO As Integer

#End Region

#Region "Construtores"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loads the process, despesa link, solicitation number and glfID from the row matching year,
    ''' unit and reserve number; the three key arguments stay as given.
    ''' </summary>
    Public Sub New(pANO_EXERCICIO As Short,
                   pCODIGO_UNIDADE_GESTORA As Short,
                   pNUMERO_RESERVA_CP As Integer)
        _CODIGO_UNIDADE_GESTORA = pCODIGO_UNIDADE_GESTORA
        _ANO_EXERCICIO = pANO_EXERCICIO
        _NUMERO_RESERVA_CP = pNUMERO_RESERVA_CP

        Using rst As New clsQuery(MontaSqlConsulta)
            rst.Append($"WHERE ANO_EXERCICIO = {pANO_EXERCICIO}")
            rst.Append($"  AND CODIGO_UNIDADE_GESTORA = {pCODIGO_UNIDADE_GESTORA}")
            rst.Append($"  AND NUMERO_RESERVA_CP = {pNUMERO_RESERVA_CP}")
            rst.Open()
            ' The lambda overwrites the fields for each row it is given, so with several matches
            ' the last one handled wins; fields it never writes keep their defaults (0 or
            ' Nothing). The Using block disposes the query once reading ends.
            rst.Iterate(Sub()
                            _ID_PROCESSOLICITATORIO = rst.Field("ID_PROCESSOLICITATORIO").AsInteger
                            _ID_INSCON_DESPESA = rst.Field("ID_INSCON_DESPESA").AsIntegerNullable
                            _NUMERO_SOLICITACAO = rst.Field("NUMERO_SOLICITACAO").AsInteger
                            glfID = rst.Field("ID").AsInteger
                        End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Unlike the three-key constructor, this one reloads no columns: with pConsultaBanco True it
    ''' only fills glfID, and the lookup does not filter on pID_PROCESSOLICITATORIO.
    ''' </summary>
    Public Sub New(pID_PROCESSOLICITATORIO As Integer,
                   pID_INSCON_DESPESA As Integer?,
                   pCODIGO_UNIDADE_GESTORA As Short,
                   pANO_EXERCICIO As Short,
                   pNUMERO_RESERVA_CP As Integer,
                   pNUMERO_SOLICITACAO As Integer,
                   pConsultaBanco As Boolean)

        _ID_PROCESSOLICITATORIO = pID_PROCESSOLICITATORIO
        ' Comparing a Nullable with > gives Nothing when the value is Nothing, and If treats that
        ' as False. So Nothing, 0 or a negative value all leave the field as Nothing; passing 0
        ' stores Nothing rather than 0.
        If pID_INSCON_DESPESA > 0 Then
            _ID_INSCON_DESPESA = pID_INSCON_DESPESA
        End If
        _CODIGO_UNIDADE_GESTORA = pCODIGO_UNIDADE_GESTORA
        _ANO_EXERCICIO = pANO_EXERCICIO
        _NUMERO_RESERVA_CP = pNUMERO_RESERVA_CP
        _NUMERO_SOLICITACAO = pNUMERO_SOLICITACAO

        If pConsultaBanco Then

            Dim sbSQL As New StringBuilder(String.Empty)
            sbSQL.AppendLine(MontaSqlConsulta)
            sbSQL.AppendLine($" WHERE ANO_EXERCICIO = {pANO_EXERCICIO}")
            sbSQL.AppendLine($"   AND CODIGO_UNIDADE_GESTORA = {pCODIGO_UNIDADE_GESTORA}")

            ' A positive reserve number is the key; otherwise the solicitation number is used. For
            ' example, reserve 0 and solicitation 12 add "AND NUMERO_SOLICITACAO = 12".
            If pNUMERO_RESERVA_CP > 0 Then
                sbSQL.AppendLine($"   AND NUMERO_RESERVA_CP = {pNUMERO_RESERVA_CP}")
            Else
                sbSQL.AppendLine($"   AND NUMERO_SOLICITACAO = {pNUMERO_SOLICITACAO}")
            End If

            ' Mirrors the handling above: a missing or non-positive despesa ID matches only rows
            ' with a NULL link, never rows linked to some despesa.
            If pID_INSCON_DESPESA > 0 Then
                sbSQL.AppendLine($"   AND ID_INSCON_DESPESA = {pID_INSCON_DESPESA}")
            Else
                sbSQL.AppendLine("   AND ID_INSCON_DESPESA IS NULL ")
            End If

            Dim rstDadosConsulta As DAORecordset
            clsSQL.Consulta(sbSQL.ToString, rstDadosConsulta)
            Try
                ' On EOF glfID keeps its previous value.
                If Not rstDadosConsulta.EOF Then
                    glfID = rstDadosConsulta("ID").Value
                End If
            Finally
                rstDadosConsulta.Close()
            End Try
        End If
    End Sub

#End Region

#Region "Propriedades Públicas"

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property ID_PROCESSOLICITATORIO As Integer
        Get
            Return _ID_PROCESSOLICITATORIO
        End Get
        Set(ByVal value As Integer)
            _ID_PROCESSOLICITATORIO = value
        End Set
    End Property

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property ID_INSCON_DESPESA As Integer?
        Get
            Return _ID_INSCON_DESPESA
        End Get
        Set(ByVal value As Integer?)
            _ID_INSCON_DESPESA = value
        End Set
    End Property

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property CODIGO_UNIDADE_GESTORA As Short
        Get
            Return _CODIGO_UNIDADE_GESTORA
        End Get
        Set(ByVal value As Short)
            _CODIGO_UNIDADE_GESTORA = value
        End Set
    End Property

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property ANO_EXERCICIO As Short
        Get
            Return _ANO_EXERCICIO
        End Get
        Set(ByVal value As Short)
            _ANO_EXERCICIO = value
        End Set
    End Property

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property NUMERO_RESERVA_CP As Integer
        Get
            Return _NUMERO_RESERVA_CP
        End Get
        Set(ByVal value As Integer)
            _NUMERO_RESERVA_CP = value
        End Set
    End Property

    <AttributeCampoLog(True, True), AttributeCampoGravaExclui(), AttributeHash()>
    Public Property NUMERO_SOLICITACAO As Integer
        Get
            Return _NUMERO_SOLICITACAO
        End Get
        Set(ByVal value As Integer)
            _NUMERO_SOLICITACAO = value
        End Set
    End Property

#End Region


#Region "Métodos Públicos"

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "INSCON_RESERVA"
        End Get
    End Property

    ''' <summary>
    ''' Removes every reserve of the process, regardless of year, unit or despesa link.
    ''' </summary>
    Public Shared Sub ExcluiTodosProcesso(pIdProcessoLicitatorio As Integer)
        Dim strSQL As String = String.Empty
        strSQL = strSQL & " DELETE FROM INSCON_RESERVA "
        strSQL = strSQL & $" WHERE ID_PROCESSOLICITATORIO = {pIdProcessoLicitatorio}"

        clsSQL.Executa(strSQL)
    End Sub

    ''' <summary>
    ''' Deletes the process's reserve matching year, unit and reserve number; a row stored with
    ''' reserve number 0 matches only when pNumeroReservaCP is also 0.
    ''' </summary>
    Public Shared Sub ExcluiPorReserva(pIdProcessoLicitatorio As Integer,
                                       pAnoExercicio As Short,
                                       pCodigoUnidadeGestora As Short,
                                       pNumeroReservaCP As Integer)

        Dim strSQL As String = String.Empty
        strSQL = strSQL & " DELETE FROM INSCON_RESERVA "
        strSQL = strSQL & $" WHERE ID_PROCESSOLICITATORIO = {pIdProcessoLicitatorio}"
        strSQL = strSQL & $"   AND ANO_EXERCICIO = {pAnoExercicio}"
        strSQL = strSQL & $"   AND CODIGO_UNIDADE_GESTORA = {pCodigoUnidadeGestora}"
        strSQL = strSQL & $"   AND NUMERO_RESERVA_CP = {pNumeroReservaCP}"

        clsSQL.Executa(strSQL)

    End Sub

    ''' <summary>
    ''' Clears the link on every reserve that points at the despesa but keeps the reserve rows,
    ''' which the full constructor then matches through its IS NULL branch.
    ''' </summary>
    Public Shared Sub RemoveVinculoINCON_DESPESA(pID_INSCON_DESPESA As Integer)
        clsSQL.Executa($"UPDATE INSCON_RESERVA SET ID_INSCON_DESPESA = NULL WHERE ID_INSCON_DESPESA = {pID_INSCON_DESPESA}")
    End Sub

#End Region

End Class

' Maps INSCON_DESPESA_OCORRENCIA rows, each linking one INSCON_DESPESA row to one
' INSCON_OCORRENCIA row with a date, on top of clsBaseDAO. The constructors either load by ID or
' fill the fields and optionally adopt the ID of an existing link. The shared methods delete links
' per process, per process with year and occurrence, or per INSCON_DESPESA row, and rewrite the
' date of links whose occurrence has CODIGO 1. They reach the process and year only through joins
' to INSCON_DESPESA and DESPESA, so those parent rows must still exist when they run.
Imports [AS].Comum
Imports VBLibrary
Public Class clsDAO_INSCON_DESPESA_OCORRENCIA
    Inherits clsBaseDAO

    Dim _ID_INSCON_DESPESA As Integer
    Dim _ID_INSCON_OCORRENCIA As Integer
    Dim _DATA As Date

    Public Sub New()

    End Sub

    Public Sub New(pID As Integer)
        MyBase.InicializaPorID(pID)
    End Sub

    ''' <summary>
    ''' The lookup matches on the two IDs only. pDATA is stored in the field but takes no part in
    ''' it, so an existing link is found whatever date it holds.
    ''' </summary>
    Public Sub New(pID_INSCON_DESPESA As Integer, pID_INSCON_OCORRENCIA As Integer, pDATA As Date, pConsultaBanco As Boolean)
        _ID_INSCON_DESPESA = pID_INSCON_DESPESA
        _ID_INSCON_OCORRENCIA = pID_INSCON_OCORRENCIA
        _DATA = pDATA

        If pConsultaBanco Then
            Dim _sql As New System.Text.StringBuilder(String.Empty)
            _sql.AppendLine(MyBase.MontaSqlConsulta())
            _sql.AppendLine(String.Format(" WHERE ID_INSCON_DESPESA = {0}", pID_INSCON_DESPESA))
            _sql.AppendLine(String.Format("   AND ID_INSCON_OCORRENCIA = {0}", pID_INSCON_OCORRENCIA))

            Dim _dataset As DAORecordset

            clsSQL.Consulta(_sql.ToString, _dataset)

            Try
                If Not _dataset.EOF Then
                    glfID = CInt(_dataset("ID").Value)
                End If
            Finally
                _dataset.Close()
            End Try
        End If
    End Sub

    <AttributeCampoLog(True, True)> _
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_INSCON_DESPESA As Integer
        Get
            Return _ID_INSCON_DESPESA
        End Get
        Set(value As Integer)
            _ID_INSCON_DESPESA = value
        End Set
    End Property

    <AttributeCampoLog(True, True)> _
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property ID_INSCON_OCORRENCIA As Integer
        Get
            Return _ID_INSCON_OCORRENCIA
        End Get
        Set(value As Integer)
            _ID_INSCON_OCORRENCIA = value
        End Set
    End Property

    <AttributeCampoLog(True, True)> _
    <AttributeCampoGravaExclui()> _
    <AttributeHash()> _
    Public Property DATA As DateTime
        Get
            Return _DATA
        End Get
        Set(value As DateTime)
            _DATA = value
        End Set
    End Property

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "INSCON_DESPESA_OCORRENCIA"
        End Get
    End Property

    Public Shared Sub ExcluiTodosProcesso(pIdProcesso As Integer)
        Dim _sql As String = String.Empty

        ' The process is reached through INSCON_DESPESA. Run after
        ' INSCON_DESPESA.ExcluiTodosProcesso, the join would find nothing and the links would
        ' stay.
        _sql += " DELETE IDO"
        _sql += " FROM INSCON_DESPESA_OCORRENCIA IDO "
        _sql += "  INNER JOIN INSCON_DESPESA ID ON ID.ID = IDO.ID_INSCON_DESPESA"
        _sql += "  WHERE ID.ID_PROCESSOLICITATORIO = " & pIdProcesso

        clsSQL.Executa(_sql, TipoBanco.Bdgeral)
    End Sub

    Public Shared Sub Exclui(pIdProcesso As Integer, pAnoExercicio As Short, pID_Ocorrencia As Integer)
        'Não estava excluindo as ocorrencia ao retornar para a fase de lancamento de despesa
        '****Excluindo as ocorrencia anteriores.*****

        Dim _sql As String = String.Empty

        ' Deletes only the links of one occurrence ID for despesas of the given year.
        ' INSCON_DESPESA.Exclui skips despesa rows that still have links, so calling this first
        ' lets those rows be removed there.
        _sql += " DELETE IC_DO"
        _sql += " FROM INSCON_DESPESA_OCORRENCIA IC_DO "
        _sql += "  INNER JOIN INSCON_DESPESA IC_D ON IC_D.ID = IC_DO.ID_INSCON_DESPESA"
        _sql += "  INNER JOIN DESPESA DE ON DE.ID = IC_D.ID_DESPESA"

        _sql += "  WHERE IC_D.ID_PROCESSOLICITATORIO = " & pIdProcesso
        _sql += "    AND DE.DTANO = " & CInt(pAnoExercicio)
        _sql += "    AND IC_DO.ID_INSCON_OCORRENCIA = " & pID_Ocorrencia

        clsSQL.Executa(_sql, TipoBanco.Bdgeral)
    End Sub

    Public Shared Sub Exclui(pID_INSCON_DESPESA As Integer)
        'Não estava excluindo as ocorrencia ao retornar para a fase de lancamento de despesa
        '****Excluindo as ocorrencia anteriores.*****

        Dim _sql As String = String.Empty

        ' Removes every link of one INSCON_DESPESA row, whatever its occurrence or date.
        _sql += " DELETE FROM INSCON_DESPESA_OCORRENCIA "
        _sql += "  WHERE ID_INSCON_DESPESA = " & pID_INSCON_DESPESA

        clsSQL.Executa(_sql, TipoBanco.Bdgeral)
    End Sub

    Public Shared Sub AlteraDataOcorrenciaHomologacao(pIdProcessoLicitatorio As Integer, pData As Date)
        Dim _sql As New Text.StringBuilder

        ' Every link of the process whose INSCON_OCORRENCIA has CODIGO 1 gets pData, formatted as
        ' a literal by clsSQL.DataToSQL. Links with other codes keep their dates.
        _sql.AppendLine(" UPDATE IDO")
        _sql.AppendLine(String.Format("   SET IDO.DATA = {0}", clsSQL.DataToSQL(pData)))
        _sql.AppendLine("  FROM INSCON_DESPESA_OCORRENCIA IDO")
        _sql.AppendLine(" INNER JOIN INSCON_DESPESA ID ON ID.ID = IDO.ID_INSCON_DESPESA")
        _sql.AppendLine(" INNER JOIN INSCON_OCORRENCIA IO ON IO.ID = IDO.ID_INSCON_OCORRENCIA")
        _sql.AppendLine(String.Format(" WHERE ID.ID_PROCESSOLICITATORIO = {0}", pIdProcessoLicitatorio))
        _sql.AppendLine(String.Format("   AND IO.CODIGO = {0}", 1S))

        clsSQL.Executa(_sql.ToString, TipoBanco.Bdgeral)
    End Sub
End Class

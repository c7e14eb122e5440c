' Maps rows of INSCON_ITEM_DESPESA, each pairing an ID_INSCON_ITEM with an ID_INSCON_DESPESA, on
' top of clsBaseDAO. The pair constructor can look the pair up so the object carries the stored
' row's ID. The shared Exclui methods delete rows for a whole process, for a process and a DTANO
' year, or for one ID. The process-wide deletes find rows through the INSCON_DESPESA parent, so
' they have to run before those parent rows are deleted.
Imports [AS].Comum
Imports VBLibrary

Public Class clsDAO_INSCON_ITEM_DESPESA
    Inherits clsBaseDAO

#Region "Propriedades"

    <AttributeCampoLog(True, True), _
    AttributeCampoGravaExclui(), _
    AttributeHash()> _
    Public Property ID_INSCON_ITEM As Integer
    <AttributeCampoLog(True, True), _
    AttributeCampoGravaExclui(), _
    AttributeHash()> _
    Public Property ID_INSCON_DESPESA As Integer

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "INSCON_ITEM_DESPESA"
        End Get
    End Property
#End Region

#Region "Construtores"

    Public Sub New()

    End Sub

    Public Sub New(pID_INSCON_ITEM As Integer, pID_INSCON_DESPESA As Integer, pConsultaBanco As Boolean)
        _ID_INSCON_ITEM = pID_INSCON_ITEM
        _ID_INSCON_DESPESA = pID_INSCON_DESPESA

        ' Only when asked is the pair matched against the table; with no matching row, glfID keeps
        ' whatever value it had.
        If pConsultaBanco Then
            Dim _rs As DAORecordset
            Dim _comando As New System.Text.StringBuilder(String.Empty)

            _comando.AppendLine(MontaSqlConsulta)
            _comando.AppendLine(String.Format(" WHERE ID_INSCON_ITEM = {0}", pID_INSCON_ITEM))
            _comando.AppendLine(String.Format("   AND ID_INSCON_DESPESA = {0}", pID_INSCON_DESPESA))

            ' _rs is handed in unassigned and read afterwards, so Consulta must fill it through
            ' the reference.
            clsSQL.Consulta(_comando.ToString, _rs)

            Try
                If Not _rs.EOF Then
                    glfID = _rs("ID").Value
                End If
            Finally
                ' Closing in Finally releases the recordset whether or not a row was found or
                ' reading ID failed.
                _rs.Close()
            End Try

        End If
    End Sub
#End Region

#Region "Métodos"
    ''' <summary>
    ''' The join through INSCON_DESPESA is what ties a row to the process, so this must run before
    ''' that process's INSCON_DESPESA rows are deleted, or nothing will match.
    ''' </summary>
    Public Shared Sub ExcluiTodosProcesso(pIdProcesso As Integer)
        clsSQL.Executa(String.Empty & _
                       " DELETE IID" & _
                       " FROM INSCON_ITEM_DESPESA IID" & _
                       " INNER JOIN INSCON_DESPESA ID ON ID.ID = IID.ID_INSCON_DESPESA" & _
                       " WHERE ID.ID_PROCESSOLICITATORIO = " & pIdProcesso)
    End Sub

    ''' <summary>
    ''' Limited to one process and one DESPESA.DTANO value, and skips any row still referenced by
    ''' INSCON_ITEM_DESPESA_OCORRENCIA, so those occurrences must be cleared first for the row to
    ''' go.
    ''' </summary>
    Public Shared Sub Exclui(pIdProcesso As Integer, pAnoExercicio As Int16)
        clsSQL.Executa(String.Empty & _
                       " DELETE IC_ID" & _
                       " FROM INSCON_ITEM_DESPESA IC_ID" & _
                       " INNER JOIN INSCON_DESPESA IC_D ON IC_D.ID = IC_ID.ID_INSCON_DESPESA" & _
                       " INNER JOIN DESPESA DE ON DE.ID = IC_D.ID_DESPESA" & _
                       " WHERE IC_D.ID_PROCESSOLICITATORIO = " & pIdProcesso & _
                       "   AND DE.DTANO = " & pAnoExercicio & _
                       "   AND IC_ID.ID NOT IN(SELECT IC_IDO.ID_INSCON_ITEM_DESPESA" & _
                       "                       FROM INSCON_ITEM_DESPESA_OCORRENCIA IC_IDO)")
    End Sub

    Public Shared Sub Exclui(pID As Integer)
        clsSQL.Executa(String.Empty & _
                      " DELETE FROM INSCON_ITEM_DESPESA " & _
                      " WHERE ID = " & pID)
    End Sub


#End Region

End Class

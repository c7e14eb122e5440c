' Maps rows of the INSCON_MANUT_DESPESA_OCORRE table, which links a maintenance record to an
' expense occurrence through two integer keys. The table name comes from NomeTabela, and the
' shared delete works straight through clsSQL.
Imports [AS].Comum
Public Class clsDAO_INSCON_MANUT_DESPESA_OCORRE
    Inherits clsBaseDAO

#Region "sub-rotinas"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Builds a link row from the two keys, so callers can fill both at once.
    ''' </summary>
    Public Sub New(pID_INSCON_MANUTENCAO As Integer, pID_INSCON_DESPESA_OCORRENCIA As Integer)

        _ID_INSCON_MANUTENCAO = pID_INSCON_MANUTENCAO
        _ID_INSCON_DESPESA_OCORRENCIA = pID_INSCON_DESPESA_OCORRENCIA

    End Sub

#End Region

#Region "sub-rotinas"

    <AttributeCampoGravaExclui()>
    Public Property ID_INSCON_MANUTENCAO() As Integer
    <AttributeCampoGravaExclui()>
    Public Property ID_INSCON_DESPESA_OCORRENCIA() As Integer

#End Region

#Region "Implementação padrão"

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "INSCON_MANUT_DESPESA_OCORRE"
        End Get
    End Property

#End Region

#Region "Exclui Registros"

    ''' <summary>
    ''' Removes every link row whose maintenance belongs to the given licitation process, joining
    ''' through INSCON_MANUTENCAO. The link rows themselves have no process column.
    ''' </summary>
    Public Shared Sub ExcluiTodosProcesso(ByVal pIdProcessoLicitatorio As Integer)

        ' The integer is formatted into the SQL text, so a process with no maintenance rows simply
        ' deletes nothing.
        Call clsSQL.Executa(String.Format("DELETE MO
                         FROM INSCON_MANUT_DESPESA_OCORRE MO 
                         INNER JOIN INSCON_MANUTENCAO M ON M.ID = MO.ID_INSCON_MANUTENCAO
                         WHERE M.ID_PROCESSOLICITATORIO = {0}", pIdProcessoLicitatorio), clsSQL.eTipoConexao.ComPainelProcesso)

    End Sub

#End Region

End Class

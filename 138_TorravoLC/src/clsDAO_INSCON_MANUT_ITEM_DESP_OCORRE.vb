' Maps INSCON_MANUT_ITEM_DESP_OCORRE rows, which link a maintenance run in INSCON_MANUTENCAO to an
' item-despesa occurrence. ExcluiTodosProcesso removes a process's links by joining through
' INSCON_MANUTENCAO.
Imports [AS].Comum

Public Class clsDAO_INSCON_MANUT_ITEM_DESP_OCORRE
    Inherits clsBaseDAO

#Region "Propriedades"

    <AttributeCampoGravaExclui()> _
    Public Property ID_INSCON_MANUTENCAO As Integer

    <AttributeCampoGravaExclui()> _
    Public Property ID_INSCON_ITEM_DESPESA_OCORRE As Integer

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "INSCON_MANUT_ITEM_DESP_OCORRE"
        End Get
    End Property
#End Region

#Region "Construtores"

    Public Sub New()

    End Sub

    Public Sub New(pID_INSCON_MANUTENCAO As Integer, pID_INSCON_ITEM_DESPESA_OCORRE As Integer)
        _ID_INSCON_MANUTENCAO = pID_INSCON_MANUTENCAO
        _ID_INSCON_ITEM_DESPESA_OCORRE = pID_INSCON_ITEM_DESPESA_OCORRE
    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Finds the process through INSCON_MANUTENCAO. Call it before
    ''' clsDAO_INSCON_MANUTENCAO.ExcluiTodosProcesso, or the join will match nothing and the links
    ''' stay.
    ''' </summary>
    Public Shared Sub ExcluiTodosProcesso(pIdProcessoLicitatorio As Integer)
        clsSQL.Executa(String.Format("DELETE MO
                         FROM INSCON_MANUT_ITEM_DESP_OCORRE MO 
                         INNER JOIN INSCON_MANUTENCAO M ON M.ID = MO.ID_INSCON_MANUTENCAO
                         WHERE M.ID_PROCESSOLICITATORIO = {0}", pIdProcessoLicitatorio))
    End Sub

#End Region

End Class

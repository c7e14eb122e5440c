' Maps INSCON_MANUTENCAO rows, one per maintenance run on a process, with user, NUMERO, operation
' and maintenance dates and a note. Objects are loaded by ID or by NUMERO. Alternatively, they are
' built from values, and then NUMERO is taken as one more than the highest stored.
' ExcluiTodosProcesso removes a process's rows and must follow the delete of linked
' INSCON_MANUT_ITEM_DESP_OCORRE rows, whose join needs them.
Imports [AS].Comum

Public Class clsDAO_INSCON_MANUTENCAO
    Inherits clsBaseDAO

#Region "Propriedades"
    ''' <summary>
    ''' Identificador do Processo Licitatório
    ''' </summary>
    <AttributeCampoGravaExclui(), _
    AttributeCampoLog(True, True), _
    AttributeHash()> _
    Public Property ID_PROCESSOLICITATORIO As Integer

    <AttributeCampoGravaExclui(), _
    AttributeCampoLog(True, False), _
    AttributeHash()> _
    Public Property ID_USUARIO As Integer

    ''' <summary>
    ''' Para facilitar no reconhecimento das manutenções, incrementamos de acordo com o Processo.
    ''' </summary>
    <AttributeCampoGravaExclui(), _
    AttributeCampoLog(True, True), _
    AttributeHash()> _
    Public Property NUMERO As Integer

    <AttributeCampoGravaExclui(), _
    AttributeCampoLog(True, False), _
    AttributeHash()> _
    Public Property DATA_OPERACAO As Date

    <AttributeCampoGravaExclui(), _
    AttributeCampoLog(True, False), _
    AttributeHash()> _
    Public Property DATA_MANUTENCAO As Date

    <AttributeCampoGravaExclui()> _
    Public Property OBSERVACAO As String

    Public Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "INSCON_MANUTENCAO"
        End Get
    End Property

#End Region

#Region "Construtores"
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loads by primary key; the Boolean argument does not change what is done.
    ''' </summary>
    Public Sub New(pID As Integer, pInicializaPorID As Boolean)
        InicializaPorID(pID)
    End Sub

    Public Sub New(pNUMERO As Integer)
        ' Loads the row whose NUMERO matches, through a WHERE clause passed to the base class.
        InicializaObjetoFromSql(" WHERE NUMERO = " & pNUMERO)
    End Sub

    Public Sub New(pID_USUARIO As Integer, pID_PROCESSOLICITATORIO As Integer, pDATA_OPERACAO As Date, pDATA_MANUTENCAO As Date, pOBSERVACAO As String)
        ' NUMERO is read from the table while building, so each value-built object costs one
        ' query.
        _inicializaCampos(pID_USUARIO, pID_PROCESSOLICITATORIO, _retornaNumeroProximaManutencao(), pDATA_OPERACAO, pDATA_MANUTENCAO, pOBSERVACAO)
    End Sub

    Private Sub _inicializaCampos(pID_USUARIO As Integer, pID_PROCESSOLICITATORIO As Integer, pNUMERO As Integer, pDATA_OPERACAO As Date, pDATA_MANUTENCAO As Date, pOBSERVACAO As String)
        _ID_USUARIO = pID_USUARIO
        _ID_PROCESSOLICITATORIO = pID_PROCESSOLICITATORIO
        _NUMERO = pNUMERO
        _DATA_OPERACAO = pDATA_OPERACAO
        _DATA_MANUTENCAO = pDATA_MANUTENCAO
        _OBSERVACAO = pOBSERVACAO
    End Sub

#End Region

#Region "Métodos"

    Private Function _retornaNumeroProximaManutencao() As Integer
        ' The maximum is taken over the whole table with no process filter. For example, if the
        ' highest stored NUMERO is 41, the new object gets 42.
        Return clsSQL.LerValorAsInteger("SELECT MAX(NUMERO) AS PROXIMO FROM INSCON_MANUTENCAO") + 1
    End Function

    Public Shared Sub ExcluiTodosProcesso(pIdProcessoLicitatorio As Integer)
        ' Removes every maintenance row of the process; no join is needed because the process ID
        ' is a column here.
        clsSQL.Executa(String.Format("DELETE INSCON_MANUTENCAO WHERE ID_PROCESSOLICITATORIO = {0}", pIdProcessoLicitatorio))
    End Sub

#End Region

End Class

' Holds one row of the HOMOLOGACAO_DELIBERACAO_EXC table as a clsBaseDAO subclass. The full
' constructor copies its nine arguments into the same-named properties, and NomeTabela gives the
' inherited members the table name. Every property carries both AttributeCampoGravaExclui and
' AttributeHash, so any inherited logic that picks columns by those markers sees all nine.
Imports [AS].Comum

Public Class clsDAO_HOMOLOGACAO_DELIBERACAO_EXC
    Inherits clsBaseDAO

#Region "Construtores"
    ''' <summary>
    ''' Leaves every property at its type default (0 for numbers, Date.MinValue for dates, Nothing
    ''' for strings), so a caller can fill them one at a time.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The DateTime arguments go into Date properties without any conversion, because Date is the
    ''' Visual Basic name for System.DateTime.
    ''' </summary>
    Public Sub New(iD_PROCESSO_RESUMIDO_EXC As Integer, dATA_EXCLUSAO As DateTime, cODIGO_USUARIO As Integer, dATA_HOMOLOGACAO_DELIBERACAO As DateTime, dECRETO As String, cODIGO_ORDENADOR As Short, nOME_ORDENADOR As String, nUMERO_INSCRICAO_ORDENADOR As String, fUNCAO_ORDENADOR As String)
        ID_PROCESSO_RESUMIDO_EXC = iD_PROCESSO_RESUMIDO_EXC
        DATA_EXCLUSAO = dATA_EXCLUSAO
        CODIGO_USUARIO = cODIGO_USUARIO
        DATA_HOMOLOGACAO_DELIBERACAO = dATA_HOMOLOGACAO_DELIBERACAO
        DECRETO = dECRETO
        CODIGO_ORDENADOR = cODIGO_ORDENADOR
        NOME_ORDENADOR = nOME_ORDENADOR
        NUMERO_INSCRICAO_ORDENADOR = nUMERO_INSCRICAO_ORDENADOR
        FUNCAO_ORDENADOR = fUNCAO_ORDENADOR
    End Sub
#End Region

#Region "Propriedades"

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property ID_PROCESSO_RESUMIDO_EXC As Integer

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property DATA_EXCLUSAO As Date

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property CODIGO_USUARIO As Integer

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property DATA_HOMOLOGACAO_DELIBERACAO As Date

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property DECRETO As String

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property CODIGO_ORDENADOR As Short

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property NOME_ORDENADOR As String

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property NUMERO_INSCRICAO_ORDENADOR As String

    <AttributeCampoGravaExclui, AttributeHash>
    Public Property FUNCAO_ORDENADOR As String


#End Region

#Region "Read Only Properties"

    Public Overrides ReadOnly Property NomeTabela As String
        Get
            ' The table name lives only in this string, so it must match the database table
            ' exactly.
            Return "HOMOLOGACAO_DELIBERACAO_EXC"
        End Get
    End Property

#End Region

End Class

' Holds one row of the INSCON_ADICAO_ITEM table as typed properties on top of clsBaseDAO, which
' supplies the table-name override, the inherited glfID field and the query helpers used here. An
' instance is built in one of four ways: empty; loaded by addition NUMERO through the base loader;
' filled for a new addition with NUMERO set to the table's current highest number plus one; or
' looked up by process and supplier through a direct recordset read.
Imports [AS].Comum

''' <summary>
''' objeto de persistência que representa a tabela INSCON_ADICAO_ITEM
''' </summary>
''' <remarks></remarks>
Public Class clsDAO_INSCON_ADICAO_ITEM
    Inherits Global.[AS].Comum.clsBaseDAO

    ''' <summary>
    ''' Backing fields for the mapped columns; the constructors write them directly, bypassing the
    ''' property setters.
    ''' </summary>
    Private _ID_PROCESSOLICITATORIO As Int32
    Private _ID_USUARIO As Int32
    Private _NUMERO As Int32
    Private _CODIGO_FORNECEDOR As Int32
    Private _DATA_ADICAO As Date
    Private _DATA_OPERACAO As Date
    Private _OBSERVACAO As String

    <AttributeCampoLog(True, True)> _
    <Global.[AS].Comum.AttributeCampoGravaExclui()> _
    <Global.[AS].Comum.AttributeHash()> _
    Public Property ID_PROCESSOLICITATORIO() As Int32
        Get
            Return Me._ID_PROCESSOLICITATORIO
        End Get
        Set(value As Int32)
            Me._ID_PROCESSOLICITATORIO = value
        End Set
    End Property

    <AttributeCampoLog(True, True)> _
    <Global.[AS].Comum.AttributeCampoGravaExclui()> _
    <Global.[AS].Comum.AttributeHash()> _
    Public Property ID_USUARIO() As Int32
        Get
            Return Me._ID_USUARIO
        End Get
        Set(value As Int32)
            Me._ID_USUARIO = value
        End Set
    End Property

    <AttributeCampoLog(True, True)> _
    <Global.[AS].Comum.AttributeCampoGravaExclui()> _
    <Global.[AS].Comum.AttributeHash()> _
    Public Property NUMERO() As Int32
        Get
            Return Me._NUMERO
        End Get
        Set(value As Int32)
            Me._NUMERO = value
        End Set
    End Property

    <AttributeCampoLog(True, True)> _
    <Global.[AS].Comum.AttributeCampoGravaExclui()> _
    <Global.[AS].Comum.AttributeHash()> _
    Public Property CODIGO_FORNECEDOR() As Int32
        Get
            Return Me._CODIGO_FORNECEDOR
        End Get
        Set(value As Int32)
            Me._CODIGO_FORNECEDOR = value
        End Set
    End Property

    <AttributeCampoLog(True, True)> _
    <Global.[AS].Comum.AttributeCampoGravaExclui()> _
    <Global.[AS].Comum.AttributeHash()> _
    Public Property DATA_ADICAO() As Date
        Get
            Return Me._DATA_ADICAO
        End Get
        Set(value As Date)
            Me._DATA_ADICAO = value
        End Set
    End Property

    <AttributeCampoLog(True, True)> _
    <Global.[AS].Comum.AttributeCampoGravaExclui()> _
    <Global.[AS].Comum.AttributeHash()> _
    Public Property DATA_OPERACAO() As Date
        Get
            Return Me._DATA_OPERACAO
        End Get
        Set(value As Date)
            Me._DATA_OPERACAO = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other columns, OBSERVACAO carries no AttributeCampoLog, so whatever that
    ''' attribute drives does not apply to it.
    ''' </summary>
    <Global.[AS].Comum.AttributeCampoGravaExclui()> _
    <Global.[AS].Comum.AttributeHash()> _
    Public Property OBSERVACAO() As String
        Get
            Return Me._OBSERVACAO
        End Get
        Set(value As String)
            Me._OBSERVACAO = value
        End Set
    End Property

    ''' <summary>
    ''' Table name that the base class receives through this override; it must match the table used
    ''' in the next-number query below.
    ''' </summary>
    Public Overloads Overrides ReadOnly Property NomeTabela() As String
        Get
            Return "INSCON_ADICAO_ITEM"
        End Get
    End Property

    ''' <summary>
    ''' Leaves every field at its default (0, empty date, Nothing) so the caller can fill properties
    ''' one by one.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Passes only the WHERE clause to the base loader, with the number concatenated into it; for
    ''' example, 7 produces " WHERE NUMERO = 7".
    ''' </summary>
    Public Sub New(pNumeroAdicao As Int32)
        Call MyBase.InicializaObjetoFromSql(" WHERE NUMERO = " & pNumeroAdicao)
    End Sub

    ''' <summary>
    ''' Creates a new addition from the caller's values; NUMERO is not a parameter but is derived,
    ''' and glfID is not set here.
    ''' </summary>
    Public Sub New(pID_PROCESSOLICITATORIO As Int32, pID_USUARIO As Int32, pCODIGO_FORNECEDOR As Int32, pDATA_ADICAO As Date, pDATA_OPERACAO As Date, pOBSERVACAO As String)
        Me._ID_PROCESSOLICITATORIO = pID_PROCESSOLICITATORIO
        Me._ID_USUARIO = pID_USUARIO
        Me._CODIGO_FORNECEDOR = pCODIGO_FORNECEDOR
        Me._DATA_ADICAO = pDATA_ADICAO
        Me._DATA_OPERACAO = pDATA_OPERACAO
        Me._OBSERVACAO = pOBSERVACAO
        ' Runs last and queries the database at construction time; if the table's highest NUMERO
        ' is 41, this addition gets 42.
        Me._NUMERO = Me.retornaNumeroProximaAdicao()
    End Sub

    ''' <summary>
    ''' Finds the addition for a given process and supplier; the two keys are kept even when no row
    ''' matches, leaving the other fields at their defaults.
    ''' </summary>
    Public Sub New(pID_PROCESSOLICITATORIO As Int32, pCODIGO_FORNECEDOR As Int32)
        Me._ID_PROCESSOLICITATORIO = pID_PROCESSOLICITATORIO
        Me._CODIGO_FORNECEDOR = pCODIGO_FORNECEDOR

        ' Starts from the base class's SELECT text and then appends the filter on both keys.
        Dim strSQL As New Text.StringBuilder(MyBase.MontaSqlConsulta("", ""))
        strSQL.AppendLine(String.Format("  WHERE ID_PROCESSOLICITATORIO = {0}", pID_PROCESSOLICITATORIO))
        strSQL.AppendLine(String.Format("    AND CODIGO_FORNECEDOR = {0}", pCODIGO_FORNECEDOR))

        Dim rs As VBLibrary.DAORecordset
        Call clsSQL.Consulta(strSQL.ToString, rs)
        Try
            ' Only the first matching row is read; with no match nothing else is assigned, and
            ' glfID keeps its default.
            If Not rs.EOF Then
                Me.glfID = rs("ID").Value
                Me._ID_USUARIO = rs("ID_USUARIO").Value
                Me._NUMERO = rs("NUMERO").Value
                Me._DATA_ADICAO = rs("DATA_ADICAO").Value
                Me._DATA_OPERACAO = rs("DATA_OPERACAO").Value
                Me._OBSERVACAO = rs("OBSERVACAO").Value
            End If
        Finally
            ' Sits in Finally, so the recordset is closed even when reading a column throws.
            rs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Computes the next addition number as MAX(NUMERO) over the whole table plus one; it is not
    ''' scoped to a process or supplier.
    ''' </summary>
    Private Function retornaNumeroProximaAdicao() As Int32
        Dim strSQL As String = "SELECT MAX(NUMERO) AS PROXIMO FROM INSCON_ADICAO_ITEM"
        Dim PROXIMO_REGISTRO As Int32 = (clsSQL.LerValorAsInteger(strSQL) + 1)
        Return PROXIMO_REGISTRO
    End Function
End Class

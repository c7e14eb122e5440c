' Reads and writes the professional-council registrations of one team member in
' INTEGRANTE_CONSELHO_PROFISSIONAL. Reading happens through the default indexed property, which
' runs a fresh query on every access and builds a new list of instances carrying only the council
' id and registration number. Grava applies a set of changes: it first deletes the council ids
' listed for exclusion, then inserts every entry of the given list. The single-argument Exclui
' removes all of a member's councils at once.
Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Class clsIntegranteConselhoProfissional

    Private glfID As Integer
    Private glfIDIntegrante As Integer
    Private glfIDConselhoProfissional As Integer
    Private glfNrConselhoProfissional As Long
    Private glfListaConselhoProfissional As List(Of clsIntegranteConselhoProfissional)

    Public Property NrConselhoProfissional As Long
        Get
            Return glfNrConselhoProfissional
        End Get
        Set(value As Long)
            glfNrConselhoProfissional = value
        End Set
    End Property

    Public Property IdConselhoProfissional As Integer
        Get
            Return glfIDConselhoProfissional
        End Get
        Set(value As Integer)
            glfIDConselhoProfissional = value
        End Set
    End Property

    Public Property IdIntegrante As Integer
        Get
            Return glfIDIntegrante
        End Get
        Set(value As Integer)
            glfIDIntegrante = value
        End Set
    End Property

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Reading obj(id) queries the database every time. Assigning to it only stores the list in
    ''' glfListaConselhoProfissional, which this getter never reads.
    ''' </summary>
    Default Public Property ListaConselhoProfissionalPorIntegrante(pIDIntegrante As Integer) As List(Of clsIntegranteConselhoProfissional)
        Get
            Return RetornaListaConselhoProfissionalPorIntegrante(pIDIntegrante)
        End Get
        Set(value As List(Of clsIntegranteConselhoProfissional))
            glfListaConselhoProfissional = value
        End Set
    End Property

    Private Function RetornaListaConselhoProfissionalPorIntegrante(pIDIntegrante As Integer) As List(Of clsIntegranteConselhoProfissional)
        Try
            Dim tSQL As New System.Text.StringBuilder(String.Empty)
            Dim dr As DAORecordset
            Dim tListaConselho As New List(Of clsIntegranteConselhoProfissional)

            tSQL.AppendLine("Select ID, ")
            tSQL.AppendLine("       ID_INTEGRANTE, ")
            tSQL.AppendLine("       ID_CONSELHO_PROFISSIONAL, ")
            tSQL.AppendLine("       NR_CONSELHO_PROFISSIONAL ")
            tSQL.AppendLine("  FROM ")
            tSQL.AppendLine(" INTEGRANTE_CONSELHO_PROFISSIONAL ")
            tSQL.AppendLine(" WHERE ")
            ' The integer id is formatted straight into the WHERE clause.
            tSQL.AppendLine(String.Format(" ID_INTEGRANTE = {0}", pIDIntegrante))

            clsSQL.Consulta(tSQL.ToString, dr, 0)
            ' Builds one instance per record, filling only IdConselhoProfissional and
            ' NrConselhoProfissional. An integrante with no councils gets an empty list.
            Do Until dr.EOF
                Dim tIntegranteConselho As New clsIntegranteConselhoProfissional
                tIntegranteConselho.IdConselhoProfissional = CInt(dr("ID_CONSELHO_PROFISSIONAL").Value)
                tIntegranteConselho.NrConselhoProfissional = CLng(dr("NR_CONSELHO_PROFISSIONAL").Value)
                tListaConselho.Add(tIntegranteConselho)
                dr.MoveNext()
            Loop

            dr.Close()

            Return tListaConselho
        Catch ex As Exception
            ExibeException(Nothing)
        End Try

    End Function

    Public Sub Grava(pIDIntegrante As Integer, pListaIntegranteConselhoProfissional As List(Of clsIntegranteConselhoProfissional), listaIdExclusao As List(Of Integer))

        ' Deletions run before inserts, so a council id that is both listed for exclusion and
        ' present in the list ends up saved.
        Exclui(pIDIntegrante, listaIdExclusao)

        For Each tIntegranteConselho In pListaIntegranteConselhoProfissional
            ' Each entry is written under pIDIntegrante, whatever IdIntegrante the entry holds.
            Dim tDAOIntegranteConselho As New clsDAO_INTEGRANTE_CONSELHO_PROFISSIONAL(pIDIntegrante, tIntegranteConselho.IdConselhoProfissional, tIntegranteConselho.NrConselhoProfissional)
            tDAOIntegranteConselho.Grava(Nothing, False, "")
        Next

    End Sub
    ''' <summary>
    ''' Método para exclusão de vários itens
    ''' </summary>
    ''' <param name="pIDIntegrante"></param>
    ''' <param name="listaIdExclusao"></param>
    ''' <remarks></remarks>
    Public Sub Exclui(pIDIntegrante As Integer, listaIdExclusao As List(Of Integer))

        ' Runs one DELETE per id, matching both the integrante and the council. An empty list
        ' deletes nothing.
        For Each tIdExclusao In listaIdExclusao
            Dim tSQL As New System.Text.StringBuilder(String.Empty)

            tSQL.AppendLine(" DELETE FROM INTEGRANTE_CONSELHO_PROFISSIONAL ")
            tSQL.AppendLine(String.Format(" WHERE ID_INTEGRANTE = {0}", pIDIntegrante))
            tSQL.AppendLine(String.Format("   AND ID_CONSELHO_PROFISSIONAL = {0}", tIdExclusao))

            clsSQL.Executa(tSQL.ToString, 512)
        Next
        
    End Sub
    ''' <summary>
    ''' Método para exclusão de todos os Conselhos Profissionais do integrante
    ''' </summary>
    ''' <param name="pIDIntegrante"></param>
    ''' <remarks></remarks>
    Public Sub Exclui(pIDIntegrante As Integer)
        Dim tSQL As New System.Text.StringBuilder(String.Empty)

        tSQL.AppendLine(" DELETE FROM INTEGRANTE_CONSELHO_PROFISSIONAL ")
        tSQL.AppendLine(" WHERE ")
        tSQL.AppendLine(String.Format(" ID_INTEGRANTE = {0}", pIDIntegrante))

        clsSQL.Executa(tSQL.ToString, 512)
    End Sub

End Class

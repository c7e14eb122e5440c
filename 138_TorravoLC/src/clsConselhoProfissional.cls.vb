' Loads professional council rows (ID, code, description) from CONSELHO_PROFISSIONAL, either into
' this instance or into a list of new instances. FunSQLPadrao supplies the shared SELECT text.
' Consulta appends a caller-built WHERE condition and fills the three fields from the first row;
' the two keyed constructors build that condition for it. Lista appends an ORDER BY instead of a
' WHERE. ConsultaF2 opens a lookup over the same SELECT and, when a row is picked, stores only its
' ID, leaving code and description as they were until Consulta runs again.
Imports System.Text
Imports [AS].Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clsConselhoProfissional

#Region "PropertiesFields"

    ''' <summary>
    ''' Zero after a Consulta that found no row, since Consulta resets it before reading.
    ''' </summary>
    Private glfIDConselhoProfissional As Integer
    Private glfCdConselhoProfissional As String
    Private glfDsConselhoProfissional As String

    Public Property IDConselhoProfissional As Integer
        Get
            Return glfIDConselhoProfissional
        End Get
        Set(value As Integer)
            glfIDConselhoProfissional = value
        End Set
    End Property

    Public Property CdConselhoProfissional As String
        Get
            Return glfCdConselhoProfissional
        End Get
        Set(value As String)
            glfCdConselhoProfissional = value
        End Set
    End Property

    Public Property DsConselhoProfissional As String
        Get
            Return glfDsConselhoProfissional
        End Get
        Set(value As String)
            glfDsConselhoProfissional = value
        End Set
    End Property

#End Region

#Region "Construtores"
    Public Sub New()

    End Sub

    Public Sub New(pCdConselhoProfissional As String)

        ' Doubling each single quote keeps the code a valid SQL literal; for example O'X ends up
        ' as 'O''X' inside the condition.
        Consulta(String.Format("CD_CONSELHO_PROFISSIONAL = '{0}'", Replace(pCdConselhoProfissional, "'", "''")))

    End Sub

    Public Sub New(pIdConselhoProfissional As Integer)

        Consulta(String.Format("ID = {0}", pIdConselhoProfissional))

    End Sub

#End Region

#Region "Consultas"

    ''' <summary>
    ''' pChave must be a complete SQL condition because it is placed after WHERE unchanged; only the
    ''' first matching row is read.
    ''' </summary>
    Public Sub Consulta(pChave As String)

        Dim rs As DAORecordset

        Try
            Dim sb As New StringBuilder(String.Empty)

            sb.Append(FunSQLPadrao())
            sb.AppendLine(" WHERE ")
            sb.AppendLine(pChave)

            clsSQL.Consulta(sb.ToString, rs)

            ' Inicializando
            glfIDConselhoProfissional = 0
            glfCdConselhoProfissional = String.Empty
            glfDsConselhoProfissional = String.Empty

            ' With no match, the resets above stay in place, so the instance reads as ID 0 with
            ' empty code and description instead of keeping earlier values.
            If Not rs.EOF Then
                glfIDConselhoProfissional = CType(rs("ID").Value, Integer)
                glfCdConselhoProfissional = CType(rs("CD_CONSELHO_PROFISSIONAL").Value, String)
                glfDsConselhoProfissional = CType(rs("DS_CONSELHO_PROFISSIONAL").Value, String)
            End If

            rs.Close()

        Catch ex As Exception
            modTrataErrosCompat.ExibeException()
        End Try

    End Sub

    ''' <summary>
    ''' Builds a new list with one instance per row, sorted by description, and leaves this
    ''' instance's own fields alone. If an exception reaches the Catch and ExibeException returns,
    ''' the result is Nothing, because Lista is assigned only after the loop.
    ''' </summary>
    Public Function Lista() As List(Of clsConselhoProfissional)

        Dim rs As DAORecordset

        Try
            Dim sb As New StringBuilder(String.Empty)
            Dim listaConselhos As New List(Of clsConselhoProfissional)

            sb.Append(FunSQLPadrao())
            sb.Append(" ORDER BY DS_CONSELHO_PROFISSIONAL ")

            clsSQL.Consulta(sb.ToString, rs)

            While Not rs.EOF

                Dim c As New clsConselhoProfissional
                c.IDConselhoProfissional = CType(rs("ID").Value, Integer)
                c.CdConselhoProfissional = CType(rs("CD_CONSELHO_PROFISSIONAL").Value, String)
                c.DsConselhoProfissional = CType(rs("DS_CONSELHO_PROFISSIONAL").Value, String)

                listaConselhos.Add(c)

                rs.MoveNext()

            End While

            rs.Close()

            Lista = listaConselhos

        Catch ex As Exception
            modTrataErrosCompat.ExibeException()
        End Try

    End Function

    ''' <summary>
    ''' The text ends with a line break after the table name, so callers can append WHERE or ORDER
    ''' BY straight after it.
    ''' </summary>
    Private Function FunSQLPadrao() As String

        Dim sb As New StringBuilder(String.Empty)
        sb.AppendLine("Select ID, ")
        sb.AppendLine("       CD_CONSELHO_PROFISSIONAL, ")
        sb.AppendLine("       DS_CONSELHO_PROFISSIONAL ")
        sb.AppendLine("  FROM ")
        sb.AppendLine(" CONSELHO_PROFISSIONAL ")

        FunSQLPadrao = sb.ToString

    End Function

    ''' <summary>
    ''' The lookup returns the ID column. When ItemSelect is non-empty, the value from
    ''' supRetiraRetorno is converted with CInt and stored as the ID.
    ''' </summary>
    Public Sub ConsultaF2(pFormChamador As SUForm)

        Dim c As New clsConsultaF2
        Dim sb As New StringBuilder(String.Empty)

        sb.Clear()
        sb.AppendLine(FunSQLPadrao)
        c.TituloConsulta = "Conselho Profissional"
        c.NomeTabela = String.Empty
        c.Retorno = "ID"
        c.SQL = sb.ToString
        c.FormChamador = pFormChamador
        c.Largura = 10000
        c.AdicionaCampoLista("ID", "Código", 9, False)
        c.AdicionaCampoLista("CD_CONSELHO_PROFISSIONAL", "Sigla", 12, False)
        c.AdicionaCampoLista("DS_CONSELHO_PROFISSIONAL", "Descrição", 30)
        c.ExecutaConsulta()

        If c.ItemSelect <> String.Empty Then
            glfIDConselhoProfissional = CInt(supRetiraRetorno())
        End If

    End Sub

#End Region

End Class

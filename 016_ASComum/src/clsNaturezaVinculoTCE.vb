' Holds one row of NATUREZA_VINCULO_TCE and loads rows through clsSQL.Consulta. Consulta appends a
' WHERE condition given by the caller to the shared SELECT from FunSQLPadrao and copies the first
' matching row into this object's fields. Lista runs the same SELECT ordered by DS_NATUREZA and
' returns each row as a new instance. Both methods report failures through ExibeException instead
' of throwing.
Imports System.Text

Public Class clsNaturezaVinculoTCE

    Private glfIDNatureza As Integer
    Private glfCdNatureza As Integer
    Private glfDsNatureza As String

    Public Property IDNatureza As Integer
        Get
            Return glfIDNatureza
        End Get
        Set(value As Integer)
            glfIDNatureza = value
        End Set
    End Property
    Public Property CdNatureza As Integer
        Get
            Return glfCdNatureza
        End Get
        Set(value As Integer)
            glfCdNatureza = value
        End Set
    End Property

    Public Property DsNatureza As String
        Get
            Return glfDsNatureza
        End Get
        Set(value As String)
            glfDsNatureza = value
        End Set
    End Property

#Region " Contrutores "
    Public Sub New()

    End Sub

    Public Sub New(pIdNatureza As Integer)

        ' Builds the condition from the ID, so 7 becomes "ID = 7".
        Consulta(String.Format("ID = {0}", pIdNatureza))

    End Sub
#End Region

#Region " Métodos públicos "
    ''' <summary>
    ''' pChave is inserted as the WHERE clause exactly as given, so it must be a valid condition on
    ''' the table.
    ''' </summary>
    Public Sub Consulta(pChave As String)
        Try

            Dim lSQL As New StringBuilder(String.Empty)
            Dim lRs As VBLibrary.DAORecordset

            ' Monta sql
            lSQL.Append(FunSQLPadrao)

            lSQL.AppendLine(" WHERE ")

            lSQL.AppendLine(pChave)

            ' consulta
            clsSQL.Consulta(lSQL.ToString, lRs, 0)

            ' The fields are reset before reading, so when nothing matches the object holds 0, 0
            ' and an empty string rather than earlier values.
            glfIDNatureza = 0
            glfCdNatureza = 0
            glfDsNatureza = String.Empty

            ' When several rows match, only the first one is copied.
            If Not lRs.EOF Then
                glfIDNatureza = lRs("ID").Value
                glfCdNatureza = lRs("CD_NATUREZA").Value
                glfDsNatureza = lRs("DS_NATUREZA").Value
            End If

            lRs.Close()
        Catch ex As Exception
            ExibeException(Nothing)
        End Try
    End Sub

    Public Function Lista() As List(Of clsNaturezaVinculoTCE)
        Try

            Dim lSQL As New StringBuilder(String.Empty)
            Dim lRs As VBLibrary.DAORecordset
            Dim listaNaturezas As New List(Of clsNaturezaVinculoTCE)
            Dim naturezaTCE As clsNaturezaVinculoTCE

            ' Monta sql
            lSQL.Append(FunSQLPadrao)
            lSQL.Append(" ORDER BY DS_NATUREZA ")

            ' consulta
            clsSQL.Consulta(lSQL.ToString, lRs, 0)

            While Not lRs.EOF
                ' Each row is copied through the properties rather than through Consulta, so no
                ' further query runs per row.
                naturezaTCE = New clsNaturezaVinculoTCE
                naturezaTCE.IDNatureza = lRs("ID").Value
                naturezaTCE.CdNatureza = lRs("CD_NATUREZA").Value
                naturezaTCE.DsNatureza = lRs("DS_NATUREZA").Value
                listaNaturezas.Add(naturezaTCE)
                lRs.MoveNext()
            End While
            lRs.Close()
            Return listaNaturezas
        Catch ex As Exception
            ' After a failure the function ends without a return value, so the caller receives
            ' Nothing instead of a partial list.
            ExibeException(Nothing)
        End Try
    End Function

#End Region

#Region " Métodos privados "
    ''' <summary>
    ''' The text ends right after the table name so that callers can append WHERE or ORDER BY.
    ''' </summary>
    Private Function FunSQLPadrao() As String
        Dim sql As New StringBuilder(String.Empty)

        sql.AppendLine("Select ID, ")
        sql.AppendLine("       CD_NATUREZA, ")
        sql.AppendLine("       DS_NATUREZA ")
        sql.AppendLine("  FROM ")
        sql.AppendLine(" NATUREZA_VINCULO_TCE ")

        Return sql.ToString
    End Function

#End Region

End Class

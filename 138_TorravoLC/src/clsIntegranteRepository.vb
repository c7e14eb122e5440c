' Builds SQL over the Integrante table in three ways. One is a lookup query with a formatted CPF
' column, and another checks whether a member is linked to a professional council through
' RESPONSAVEL_OBRA. The third loads a member by CPF into a small clsIntegrante holder, or returns
' Nothing when no row matches. clsIntegranteService feeds MontaSQLConsulta to its F2 lookup and
' calls the council check.
Imports System.Text
Imports [AS].Comum

Public Class clsIntegranteRepository

    Public Shared Function MontaSQLConsulta() As String
        Dim SQL As New StringBuilder
        SQL.AppendLine("SELECT cdIntegrante")
        SQL.AppendLine("     , nrCPF")
        SQL.AppendLine("     , nmIntegrante")
        ' Pads the integer CPF with leading zeros to 11 digits, then slices it into 3, 3, 3 and 2
        ' digits joined by dots and a dash; for example, 1234567890 becomes 01234567890 and then
        ' 012.345.678-90.
        SQL.AppendLine("     , (SUBSTRING(REPLICATE('0', 11 - LEN(CAST(nrCPF AS BIGINT)))")
        SQL.AppendLine("                 + CAST(ABS(CAST(nrCPF AS BIGINT)) AS VARCHAR), 1, 3)")
        ' With more than 11 digits REPLICATE gets a negative count and returns NULL, so the whole
        ' nrCPFFormatado value becomes NULL.
        SQL.AppendLine("                 + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(nrCPF AS BIGINT)))")
        SQL.AppendLine("                 + CAST (ABS(CAST(nrCPF AS BIGINT)) AS VARCHAR), 4, 3)")
        SQL.AppendLine("                 + '.' + SUBSTRING(REPLICATE('0', 11 - LEN(CAST(nrCPF AS BIGINT)))")
        SQL.AppendLine("                 + CAST(ABS(CAST(nrCPF AS BIGINT)) AS VARCHAR), 7, 3)")
        SQL.AppendLine("                 + '-' + SUBSTRING(REPLICATE ('0', 11 - LEN(CAST(nrCPF AS BIGINT)))")
        SQL.AppendLine("                 + CAST(ABS(CAST(nrCPF AS BIGINT)) AS VARCHAR), 10, 2)) AS nrCPFFormatado")
        SQL.AppendLine("  FROM Integrante")
        Return SQL.ToString
    End Function

    Friend Shared Function PossuiConselhoResponsavelObra(codigoIntegrante As Integer,
                                                         idConselho As Integer) As Boolean
        Dim SQL As New StringBuilder
        SQL.AppendLine("SELECT I.PKID")
        SQL.AppendLine("FROM INTEGRANTE I")
        ' The joins run from the member's PKID to RESPONSAVEL_OBRA.ID_RESPONSAVEL, then to the
        ' council link and then to the council, so a match needs a RESPONSAVEL_OBRA record whose
        ' linked council is idConselho.
        SQL.AppendLine("INNER JOIN RESPONSAVEL_OBRA R ON R.ID_RESPONSAVEL = I.PKID")
        SQL.AppendLine("INNER JOIN INTEGRANTE_CONSELHO_PROFISSIONAL IRP ON IRP.ID = R.ID_INTEGRANTE_CONSELHO_PROF")
        SQL.AppendLine("INNER JOIN CONSELHO_PROFISSIONAL CP ON CP.ID = IRP.ID_CONSELHO_PROFISSIONAL")
        SQL.AppendLine(String.Format("WHERE I.cdIntegrante = {0}", codigoIntegrante))
        SQL.AppendLine(String.Format("AND CP.ID = {0}", idConselho))
        Return clsSQL.ConsultaTemRegistros(SQL.ToString, Nothing)
    End Function

    Public Shared Function CarregaIntegrantePorCPF(nrCPF As Double) As clsIntegrante
        Using qrAux As clsQuery = clsQuery.NewRaw("")
            qrAux.Append("SELECT cdIntegrante")
            qrAux.Append("     , nrCPF")
            qrAux.Append("     , nmIntegrante")
            qrAux.Append("  FROM Integrante")
            qrAux.Append(" WHERE nrCPF = {0}", nrCPF)
            qrAux.Open("", -1)

            ' A CPF with no row yields Nothing rather than an exception.
            If Not qrAux.HasRecords Then
                Return Nothing
            End If

            ' nrCPF is read as Decimal and converted with CDbl to match the Double property.
            Return New clsIntegrante(qrAux.Field("cdIntegrante").AsInteger,
                                     CDbl(qrAux.Field("nrCPF").AsDecimal),
                                     qrAux.Field("nmIntegrante").AsString)
        End Using
    End Function
End Class

#Region " Classes Auxiliares "

Partial Public Class clsIntegranteRepository
    Public Class clsIntegrante

        Sub New(codigo As Integer, cPF As Double, nome As String)
            Me.Codigo = codigo
            Me.CPF = cPF
            Me.Nome = nome
        End Sub

        Public Property Codigo As Integer
        Public Property CPF As Double
        Public Property Nome As String

    End Class
End Class

#End Region

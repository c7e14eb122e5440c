' Reads a representative's code and name from the Representante table, by code or by document
' number. Both public lookups build a WHERE condition and hand it to one private query routine.
' That routine returns Nothing when no row matches.
Imports SULibrary

Public Class clsRepresentanteRepository

    Public Shared Function CarregaRepresentante(ByVal codigoRepresentante As Integer) As Representante
        Return CarregaRepresentante($"cdRepresentante = {codigoRepresentante}")
    End Function

    Public Shared Function CarregaRepresentantePorDocumento(ByVal numeroDocumento As String) As Representante
        Dim documento As String = If(numeroDocumento, "")
        ' Only digits are kept, so "123.456.789-09" is searched as 12345678909; a Nothing input is
        ' treated as empty text.
        documento = New String(documento.Where(Function(c) c >= "0"c AndAlso c <= "9"c).ToArray())
        Return CarregaRepresentante($"nrCNPJCPF = {documento}")
    End Function

    Private Shared Function CarregaRepresentante(ByVal where As String) As Representante
        Using qryCarrega = clsQuery.NewRaw("")
            With qryCarrega
                .Append("SELECT cdRepresentante")
                .Append("     , nmRepresentante")
                .Append("  FROM Representante")
                .Append($" WHERE {where}")

                .Open("", -1)

                If .HasRecords Then
                    ' Only the first returned row is read.
                    Return New Representante(qryCarrega("cdRepresentante").AsInteger, qryCarrega("nmRepresentante").AsString)
                End If
            End With
        End Using

        Return Nothing
    End Function

    Public Class Representante
        Public Sub New(ByVal codigo As Integer, ByVal nome As String)
            Me.Codigo = codigo
            Me.Nome = nome
        End Sub

        Public Property Codigo As Integer
        Public Property Nome As String
    End Class

End Class

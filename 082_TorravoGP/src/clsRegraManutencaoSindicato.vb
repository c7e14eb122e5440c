' Checks that the default union's CNPJ is present and valid, but only for a company with at least
' one active employee under contract regime 'C'. It first probes FUNCIONARIO through
' VINCULOEMPREGATICIO. Only when such an employee exists does it read SINDICATO rows flagged
' inSindicatoempresa = 1 and inspect the first NrCgc returned.
Option Strict Off
Option Explicit On
Imports GP.Comum
Imports VBLibrary
Imports SULibrary

Friend Class clsRegraManutencaoSindicato
    Implements clsRegra

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar
        Dim uGeral As New clsRegrasUtils
        Dim SQL As String
        Dim rsSindicato As DAORecordset

        ' TOP 1 is enough because only existence matters, and dtRescisao IS NULL limits the probe
        ' to employees not yet terminated.
        SQL = "  SELECT TOP 1 CDMATRICULA " & _
              " FROM FUNCIONARIO"
        SQL = SQL & "       WHERE CdVinculoEmpregaticio IN ("
        SQL = SQL & "           SELECT CdVinculoEmpregaticio  FROM VINCULOEMPREGATICIO"
        SQL = SQL & "           WHERE tpRegimeContrato = 'C' )"
        SQL = SQL & "           AND dtRescisao IS NULL"
        If uGeral.SQLExists(SQL, False) Then
            SQL = "SELECT NrCgc FROM SINDICATO Where inSindicatoempresa = 1"
            If Not supConsultaSQL(SQL, 0, glbDatabaseEmpresaODBC, rsSindicato) Then
                Relatorio.AdicionarMensagemRelatorio("Empresa deve possuir pelo menos um Sindicato Padrão cadastrado. ", "")
                itemValidacao.AumentaQuantidadeErros(1)
            End If
            ' An empty result is reported with the same message as a failed query, and also adds
            ' one error.
            If rsSindicato.EOF Then
                Relatorio.AdicionarMensagemRelatorio("Empresa deve possuir pelo menos um Sindicato Padrão cadastrado. ", "")
                itemValidacao.AumentaQuantidadeErros(1)

            Else
                ' Only the first row's NrCgc is checked. An empty or zero value and a value
                ' rejected by supValidaCGCString both add a report message, but they do not change
                ' the error count.
                If TrataNulo(rsSindicato.Fields("NrCgc").Value, "V") = 0 Then
                    Relatorio.AdicionarMensagemRelatorio("CNPJ do Sindicato deve ser informado.", "")
                ElseIf Not supValidaCGCString(TrataNulo(rsSindicato.Fields("NrCgc").Value, "V")) Then
                    Relatorio.AdicionarMensagemRelatorio("CNPJ do Sindicato deve ser informado.", "")
                End If
                rsSindicato.Close()
            End If

        End If
    End Function
End Class

''' <summary>
''' Builds a contract measurement record: the repository, initialized with the measurement id,
''' supplies the base record, and the caller's date and value are then set on it.
''' </summary>
Public Class clsFENRETEC_ArquivoMedicaoContratoFactory

    Public Shared Function MontaArquivo(idMedicao As Integer, data As Date, valor As Decimal) As clsFENRETEC_ArquivoMedicaoContrato
        Dim info As New clsFENRETEC_InfoArquivoMedicaoContrato With
            {
               .IdMedicaoManutencaoContrato = idMedicao
            }
        Dim repositorio As New clsFENRETEC_ArquivoMedicaoContratoRepository()
        Dim arquivoMedicao As clsFENRETEC_ArquivoMedicaoContrato
        arquivoMedicao = repositorio.Inicializa(info).MontaArquivo()
        arquivoMedicao.data = data
        ' The month is zero-padded, so month 3 gives the four-digit year followed by "03", which
        ' is always six characters.
        arquivoMedicao.anoMes = $"{Year(data)}{Month(data).ToString("00")}"
        arquivoMedicao.valor = valor
        Return arquivoMedicao
    End Function

End Class

''' <summary>
''' Builds the opening text that identifies a process, optionally a contract and a contract
''' amendment, for validation messages. Each overload appends its own part to the result of the
''' overload with fewer arguments.
''' </summary>
Public Class FormataMsgCritica
    Public Shared Function Formata(ByVal pCdUGProcesso As Short,
                                     ByVal pNrProcesso As Integer,
                                     ByVal pAnoProcesso As Short)
        ' Left-pads the UG code with zeros to four digits. Code 12, process 45 and year 2017 give
        ' "Processo: 45/2017 - UG: 0012. ". A five-digit code makes the padding count negative,
        ' and the String constructor then throws.
        Return String.Format("Processo: {0}/{1} - UG: {2}. ", pNrProcesso, pAnoProcesso, New String("0", 4 - Len(CStr(pCdUGProcesso))) & pCdUGProcesso)
    End Function
    Public Shared Function Formata(ByVal pCdUGProcesso As Short,
                                     ByVal pNrProcesso As Integer,
                                     ByVal pAnoProcesso As Short,
                                     ByVal pCdUGContrato As Short,
                                     ByVal pNrContrato As Integer,
                                     ByVal pAnoContrato As Integer)
        ' The contract UG is padded the same way, and its text follows the process text.
        Return Formata(pCdUGProcesso, pNrProcesso, pAnoProcesso) + String.Format("Contrato: {0}/{1} - UG: {2}. ", pNrContrato, pAnoContrato, New String("0", 4 - Len(CStr(pCdUGContrato))) & pCdUGContrato)
    End Function
    Public Shared Function Formata(ByVal pCdUGProcesso As Short,
                                     ByVal pNrProcesso As Integer,
                                     ByVal pAnoProcesso As Short,
                                     ByVal pCdUGContrato As Short,
                                     ByVal pNrContrato As Integer,
                                     ByVal pAnoContrato As Integer,
                                      ByVal pNrTermoAditivo As Integer)
        Return Formata(pCdUGProcesso, pNrProcesso, pAnoProcesso, pCdUGContrato, pNrContrato, pAnoContrato) + String.Format("Termo Aditivo: {0}. ", pNrTermoAditivo)
    End Function
End Class

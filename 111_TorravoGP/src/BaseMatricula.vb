''' <summary>
''' The registration key of a contract under the first rule (ISS): the company in 4 digits, the
''' registration in 9 and the contract in 2, as the SICOM files wrote it before the SAP rule
''' (GeradorMatricula picks this one unless the organ's conversion date says SAP).
''' </summary>
Public Class BaseMatricula

    ''' <summary>
    ''' Gera uma matrícula ISS: 0001, 000012345 and 01 give "000100001234501".
    ''' </summary>
    Public Overridable Function Gerar(ByVal cdEmpresa As Integer, _
                                      ByVal cdMatricula As Integer, _
                                      ByVal sqContrato As Integer) As String

        Return VBLibrary.VB6Methods.Format6(cdEmpresa, "0000", 0, 0) & _
               VBLibrary.VB6Methods.Format6(cdMatricula, "000000000", 0, 0) & _
               VBLibrary.VB6Methods.Format6(sqContrato, "00", 0, 0)

    End Function

End Class

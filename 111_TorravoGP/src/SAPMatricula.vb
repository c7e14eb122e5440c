Public Class SAPMatricula
    Inherits BaseMatricula

    ''' <summary>
    ''' Gera uma matrícula SAP. 
    ''' </summary>
    ''' <param name="cdEmpresa">Código da empresa.</param>
    ''' <param name="cdMatricula">Código da matrícula.</param>
    ''' <param name="sqContrato">Sequência do contrato.</param>
    ''' <returns>Uma matrícula SAP.</returns>
    Public Overrides Function Gerar(ByVal cdEmpresa As Integer, _
                                    ByVal cdMatricula As Integer, _
                                    ByVal sqContrato As Integer) As String

        ' Drops the last digit of cdMatricula and zero-pads the rest to 15 digits. For example,
        ' 12345 gives "000000000001234".
        Return VBLibrary.VB6Methods.Format6(Trim(cdMatricula.ToString.Substring(0, cdMatricula.ToString().Length - 1)).ToString(), _
                          "000000000000000", 0, 0)

    End Function

End Class

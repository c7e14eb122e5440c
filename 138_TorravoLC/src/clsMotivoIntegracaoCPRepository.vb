' Holds the integration reason codes and maps a code to the ID of its MOTIVO_INTEGRACAO row.
Imports [AS].Comum

Public Class clsMotivoIntegracaoCPRepository

    ''' <summary>
    ''' Codes 1 to 7 are the distinct values. Later members are aliases with the same numbers, so
    ''' LCNaoIntegrado equals IntegracaoCPDesativada, which is 2.
    ''' </summary>
    Public Enum enuMotivoIntegracao As Short
        ParametroIntegracaoContratoDesativado = 1
        IntegracaoCPDesativada = 2
        NumeroContratoUtilizadoCP = 3
        UGDescentralizada = 4
        OptouseNaoIntegrar = 5
        ContratoNaoIntegrado = 6
        CadastradoAnteriormente = 7
        ' The names RetornaMotivoNaoIntegrado gives these reasons.
        LCNaoIntegrado = IntegracaoCPDesativada
        ParametroIntegracaoContratoCPNaoAtivo = ParametroIntegracaoContratoDesativado
        UnidadeGestoraResponsavelNaoAdotaLC = UGDescentralizada
        ContratoNaoFoiIntegrado = ContratoNaoIntegrado
        NaoPermiteIntegrarContrato = NumeroContratoUtilizadoCP
        UsuarioNaoConfirmaIntegracao = OptouseNaoIntegrar
    End Enum

    Public Shared Function RetornaId(codigo As Int16) As Int16
        ' Looks up the ID by CODIGO, so the enum's number is passed as the code rather than used
        ' as the ID.
        Return clsSQL.LerValorAsShort(String.Format("SELECT ID FROM MOTIVO_INTEGRACAO WHERE CODIGO = {0}", codigo))
    End Function

End Class

Imports System.ComponentModel

''' <summary>
''' Zero is NaoInformado, so an unset registration type reads as not informed.
''' </summary>
Public Enum TipoInscricaoOutorgado
    <Description("Não Informado")> NaoInformado = 0I
    <Description("e-CPF")> E_CPF = 1I
    <Description("e-CNPJ")> E_CNPJ = 2I
    ' Names used by the certificate service for the grantee's registration; the CEI, with no
    ' certificate type above, continues from 3.
    CPF = E_CPF
    CNPJ = E_CNPJ
    <Description("CEI")> CEI = 3I
End Enum

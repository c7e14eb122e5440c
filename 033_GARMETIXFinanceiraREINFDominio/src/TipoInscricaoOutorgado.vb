Imports System.ComponentModel

''' <summary>
''' Zero is NaoInformado, so an unset registration type reads as not informed.
''' </summary>
Public Enum TipoInscricaoOutorgado
    <Description("Não Informado")> NaoInformado = 0I
    <Description("e-CPF")> E_CPF = 1I
    <Description("e-CNPJ")> E_CNPJ = 2I
End Enum

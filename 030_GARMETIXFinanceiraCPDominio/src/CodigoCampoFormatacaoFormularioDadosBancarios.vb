''' <summary>
''' Holds just the bank-account field codes, debit 1000 to 1005 and credit 1006 to 1011, with the
''' same names and values as CodigoCampoFormatacaoFormulario.
''' </summary>
Public Enum CodigoCampoFormatacaoFormularioDadosBancarios
    CodigoBancoDebito = 1000
    CodigoAgenciaDebito = 1001
    NumeroContaCorrenteDebito = 1002
    TipoContaDebito = 1003
    NomeBancoDebito = 1004
    NomeAgenciaDebito = 1005
    CodigoBancoCredito = 1006
    CodigoAgenciaCredito = 1007
    NumeroContaCorrenteCredito = 1008
    TipoContaCredito = 1009
    NomeBancoCredito = 1010
    NomeAgenciaCredito = 1011
End Enum

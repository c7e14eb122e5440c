' Declares one Boolean check for each telephone, postal code, district, city, street, street
' number and state field, each held in an SUMask control; every check also takes a flag whose
' effect is left to the implementation.
Imports SUControls


Public Interface IFornecedorValidacoes

    ''' <summary>
    ''' Because the control is passed ByRef, an implementation can replace the caller's SUMask
    ''' reference as well as read it.
    ''' </summary>
    Function validaTelefone(ByRef parTelefone As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean
    Function validaCEP(ByRef parCep As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean
    Function validaBairro(ByRef parBairro As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean
    Function validaCidade(ByRef parCidade As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean
    Function validaLogradouro(ByRef parLogradouro As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean
    Function validaNumeroLogradouro(ByRef parnrLogradouro As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean
    Function validaUF(ByRef parUF As SUMask, ByVal parExecutaSupValidaCampo As Boolean) As Boolean


End Interface

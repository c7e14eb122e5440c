''' <summary>
''' Identifies a field's kind as system (1), fixed (2) or source (3); enuCampoSistema below then
''' numbers the system fields themselves.
''' </summary>
Public Enum enuCampoIdentificacao
    enuCampoSistema = 1
    enuCampoFixo = 2
    enuCampoFonte = 3
End Enum

''' <summary>
''' Header fields run 1 to 16, with 0 ending the header and Milhares set apart at 1000; the member
''' enuCampoIdentificacao.enuCampoSistema has the same name as this type, so write it qualified.
''' </summary>
Public Enum enuCampoSistema
    enuCampoSistemaFimCabecalho = 0
    enuCampoSistemaPrefeituraNome = 1
    enuCampoSistemaPrefeituraEndereco = 2
    enuCampoSistemaPrefeituraCidade = 3
    enuCampoSistemaPrefeituraEstado = 4
    enuCampoSistemaPrefeituraSiglaUF = 5
    enuCampoSistemaPrefeituraCNPJ = 6
    enuCampoSistemaPrefeituraPeriodo = 7
    enuCampoSistemaPrefeituraComentario1 = 8
    enuCampoSistemaPrefeituraComentario2 = 9
    enuCampoSistemaPrefeituraComentario3 = 10
    enuCampoSistemaPrefeituraUnidadeGestora = 11
    enuCampoSistemaCampoInformativo = 12
    enuCampoSistemaNotaExplicativa = 13
    enuCampoSistemaCodigoNivel = 14
    enuCampoSistemaDescricaoNivel = 15
    enuCampoSistemaCodigoReduzidoNivel = 16
    enuCampoSistemaMilhares = 1000
End Enum

''' <summary>
''' Function codes written in hex and mapped to the name CPRel.enuFuncoesASPS; each member matches
''' enuFuncoesSaude in name and value, e.g. &amp;H7A is 122.
''' </summary>
<VBLibrary.VB6Object("CPRel.enuFuncoesASPS")>
Public Enum enuFuncoesASPS
    eAdmGeral = &H7A
    ePrevidencia = &H110
    eAtencaoBasica = &H12D
    eAssistenciaHospitalar = &H12E
    eSuporteProfilatico = &H12F
    eVigilanciaSanitaria = &H130
    eVigilanciaEpidemiologica = &H131
    eAlimentacaoNutricao = &H132
    eSaneamentoBasicoRural = &H1FF
    eSaneamentoBasicoUrbano = &H200
End Enum

''' <summary>
''' Hex codes identical, member for member, to enuFuncoesASPS: &amp;H12D to &amp;H132 are 301 to
''' 306, and &amp;H1FF and &amp;H200 are 511 and 512.
''' </summary>
<VBLibrary.VB6Object("CPRel.enuFuncoesSaude")>
Public Enum enuFuncoesSaude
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

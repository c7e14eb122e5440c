' Lists legal natures. Each value is the printed code with its hyphen and check digit joined, so
' "119-8" becomes 1198. The Description repeats that code and then gives its Portuguese label, so
' a caller can show the text and store the number. The codes are not sequential and none is zero,
' so an unset Integer field of this type matches no member.
Imports System.ComponentModel

Public Enum NaturezaJuridicaEnum As Integer

    <Description("119-8 - Comissão polinacional")> Natureza1198 = 1198
    <Description("131-7 - Fundo público da administração direta federal")> Natureza1317 = 1317
    <Description("132-5 - Fundo público da administração direta estadual ou do Distrito Federal")> Natureza1325 = 1325
    <Description("133-3 - Fundo público da administração direta municipal")> Natureza1333 = 1333
    <Description("212-7 - Sociedade em conta de participação")> Natureza2127 = 2127
    <Description("221-6 - Empresa domiciliada no exterior")> Natureza2216 = 2216
    <Description("228-3 - Consórcio de empregadores")> Natureza2283 = 2283
    <Description("303-4 - Serviço notarial e registral - Cartório")> Natureza3034 = 3034
    <Description("310-7 - Comissão de conciliação prévia")> Natureza3107 = 3107
    <Description("321-2 - Fundação ou associação domiciliada no exterior")> Natureza3212 = 3212
    <Description("323-9 - Comunidade indígena")> Natureza3239 = 3239
    <Description("324-7 - Fundo privado")> Natureza3247 = 3247
    <Description("329-8 - Frente plebiscitária ou referendária")> Natureza3298 = 3298
    ''' <summary>
    ''' Members are kept in ascending value order, from 1198 up to 4120.
    ''' </summary>
    <Description("402-2 - Segurado especial")> Natureza4022 = 4022
    <Description("408-1 - Contribuinte individual")> Natureza4081 = 4081
    <Description("409-0 - Candidato a cargo político eletivo")> Natureza4090 = 4090
    <Description("411-1 - Leiloeiro")> Natureza4111 = 4111
    <Description("412-0 - Produtor rural - pessoa física")> Natureza4120 = 4120

End Enum

''' <summary>
''' Values run 1 to 4; an unassigned variable holds 0, naming no member.
''' </summary>
Public Enum ENUM_TipoIngressoAutorizadorTramite

    IngressoSimples = 1
    IngressoReferencia = 2
    SubSimples = 3
    SubReferencia = 4

End Enum

''' <summary>
''' Defines a single member with value 1, so an unset value of zero matches no member.
''' </summary>
Public Enum enuCampos_AC
    Contrato_AC_VinculoEmpregaticio_254 = 1
End Enum

''' <summary>
''' Gives AC_Contrato and AC_Pessoa the values 1 and 2, so the default value zero matches neither
''' member.
''' </summary>
Public Enum enuAC_ServicoClasseAcertoCampos
    AC_Contrato = 1
    AC_Pessoa = 2
End Enum

''' <summary>
''' The codes the pay item screen names: the "PA" process type (39), the tax incidence kinds that
''' take the eSocial classification as it is (79 and 51), and the movement kind the movement check
''' reports beside its description.
''' </summary>
Partial Public Class clrVerba

    Private Const ConstTipoProcessoPA As Short = 39

    Private Enum enuTipoIT
        CINQUENTAUM = 51
        SETENTANOVE = 79
    End Enum

    Private Enum EnuTipoMovimento
        McVariavel = 1
    End Enum

End Class

''' <summary>
''' Carries one material's data tied to a reference source, including its TCE send description,
''' unique and abbreviated descriptions, and unit of measure. The parameterless constructor leaves
''' every property at its type default. The full constructor copies its arguments; the optional ones
''' default to ID 0 and empty strings. It also copies the material description, the TCE send
''' description, the unique description and the unit code into the matching Anterior properties.
''' Current and Anterior values therefore start equal and differ only after the current ones change.
''' DescricaoAbreviada has no Anterior copy, and neither constructor sets DataAlteracao,
''' DescricaoJustificativa or CodigoUsuario.
''' </summary>
Public Class clsMaterialFonteReferenciaTCE

    Public Property ID As Integer
    Public Property IdFonteReferencia As Integer
    Public Property DescricaoFonteReferencia As String
    Public Property CodigoMaterial As String
    Public Property DescricaoMaterial As String
    Public Property DescricaoEnvioTce As String
    Public Property DescricaoUnica As String
    Public Property DescricaoAbreviada As String
    Public Property CodigoUnidadeMedida As Integer
    Public Property DescricaoUnidadeMedida As String
    Public Property CodigoEnvioTCE As String
    Public Property CodigoFonteReferenciaTce As Integer
    Public Property DataAlteracao As Date
    Public Property DescricaoJustificativa As String
    Public Property DescricaoMaterialAnterior As String
    Public Property DescricaoEnvioTceAnterior As String
    Public Property DescricaoUnicaAnterior As String
    Public Property CodigoUnidadeMedidaAnterior As Integer
    Public Property CodigoUsuario As Integer

    Sub New()

    End Sub

    Sub New(parIdFonteReferencia As Integer, parCodigoFonteReferenciaTce As Integer, parCodigoMaterial As String, parDescricaoMaterial As String, parDescricaoEnvioTce As String, parDescricaoUnica As String, parDescricaoAbreviada As String, parCodigoUnidadeMedida As Integer, Optional parID As Integer = 0, Optional parDescricaoFonteReferencia As String = "", Optional parDescricaoUnidadeMedida As String = "", Optional parCodigoEnvioTCE As String = "")
        IdFonteReferencia = parIdFonteReferencia
        CodigoFonteReferenciaTce = parCodigoFonteReferenciaTce
        CodigoMaterial = parCodigoMaterial
        DescricaoMaterial = parDescricaoMaterial
        DescricaoEnvioTce = parDescricaoEnvioTce
        DescricaoUnica = parDescricaoUnica
        DescricaoAbreviada = parDescricaoAbreviada
        CodigoUnidadeMedida = parCodigoUnidadeMedida
        ID = parID
        DescricaoFonteReferencia = parDescricaoFonteReferencia
        DescricaoUnidadeMedida = parDescricaoUnidadeMedida
        CodigoEnvioTCE = parCodigoEnvioTCE

        DescricaoMaterialAnterior = parDescricaoMaterial
        DescricaoEnvioTceAnterior = parDescricaoEnvioTce
        DescricaoUnicaAnterior = parDescricaoUnica
        CodigoUnidadeMedidaAnterior = CodigoUnidadeMedida

    End Sub
End Class

''' <summary>
''' Esta classe tem a finalidade de Padronizar os parâmetros que serão usados como parâmetro em CampoFiltro
''' </summary>
Public Class ParametrosCampoFiltroPadrao
    Inherits ParametrosCampoFiltroBase

    ''' <summary>
    ''' Only Codigo is compared. Descricao is ignored, and objects of other
    ''' ParametrosCampoFiltroBase subclasses are never equal.
    ''' </summary>
    Public Overrides Function Equals(obj As Object) As Boolean
        Dim other As ParametrosCampoFiltroPadrao = TryCast(obj, ParametrosCampoFiltroPadrao)

        ' VB string equality treats Nothing and an empty string as equal here.
        Return other IsNot Nothing AndAlso Codigo = other.Codigo
    End Function

End Class

''' <summary>
''' One calculation month for the retroactive run, and whether it uses the parameterized salary
''' ranges.
''' </summary>
Public Structure DataCalculoRetroativo

    Public DataCalulo As Date
    Public UsarFaixasSalariaisParametrizadas As Boolean

End Structure

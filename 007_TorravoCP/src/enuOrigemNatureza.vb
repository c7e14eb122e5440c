Public Enum enuOrigemNatureza
    Siope = 1
    Siconfi = 2
    Sistema = 3
    Siops = 4
    Sigfis = 5
    Siops_MSC = 6
    ''' <summary>
    ''' Todas is 99, outside the run of 1 to 6 used by the individual origins.
    ''' </summary>
    Todas = 99
    ' The system's own natures under the product's name (NaturezaDespesaSiopsDAO:431 notes it 'Sistema')
    Torravo = Sistema
End Enum

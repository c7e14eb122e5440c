''' <summary>
''' The values of glbPortaria42 (the budget classification of Portaria 42): the PPA screens test
''' glbPortaria42 = 2 to call the project/activity an "Ação" and take its wider codes, the full
''' application of the Portaria, which frmProgramaOrgaoUnidade names Completa.
''' </summary>
Public Enum enuPortaria42 As Short
    Completa = 2
End Enum

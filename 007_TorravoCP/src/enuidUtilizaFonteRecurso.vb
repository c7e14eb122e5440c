''' <summary>
''' Resource source check: off 1, warn 2 (enuUsaFonteRecurso shares it), resource type 3, block 4.
''' </summary>
Public Enum enuidUtilizaFonteRecurso
    enuNaoUsaFonteRecurso = 1
    enuUsaFonteRecursoAvisa = 2
    enuUsaFonteRecurso = 2
    enuUsaTipoRecurso = 3
    enuUsaFonteRecursoBloqueia = 4
End Enum

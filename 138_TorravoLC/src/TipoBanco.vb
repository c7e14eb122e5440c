''' <summary>
''' The database a clsSQL command of the INSCON tables runs on, passed where clsSQL.Executa takes
''' its options: Bdgeral, the program's own database (glbDataBaseODBC), with no options (0).
''' </summary>
Public Enum TipoBanco
    Bdgeral = 0
End Enum

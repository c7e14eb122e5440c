''' <summary>
''' The GP's licensed module numbers as the SICOM builders pass them to supLeLicencaModulos. The
''' extended MG payroll module is 7: clsSicom2018, 2019 and 2021 ask the same question (is Brazil
''' country 105?) with that number.
''' </summary>
Public Enum enuModulos
    TCMG_MG_EstendidoFolhaMultiMinas = 7
End Enum

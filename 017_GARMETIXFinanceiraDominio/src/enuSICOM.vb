''' <summary>
''' Contém a informaçao Se a Entidade utiliza ou Não o SICOM
''' </summary>
Public Enum enuSICOM
    ''' <summary>
    ''' Starts at 1, so the default value 0 means neither option.
    ''' </summary>
    enuNaoUsaSICOM = 1
    enuUsaSICOM = 2
    ''' <summary>
    ''' O SICOM é mensal: nome usado pelas ementas
    ''' </summary>
    Mensal = enuUsaSICOM
    ' CP's name for it.
    NaoUsaSicom = enuNaoUsaSICOM
End Enum

''' <summary>
''' Contém a informaçao do Tipo de Base de dados
''' </summary>
Public Enum enuTipoBaseDados
    ''' <summary>
    ''' Base Centralizada Todas as entidades trabalham na mesma
    ''' base de dados. Sendo necessário o cadastramento de unidades gestoras
    ''' para as unidades UniGes da SEFAZ
    ''' </summary>
    enuBaseCentralizada = 1
    ''' <summary>
    ''' Base Descentralizada cada entidade trabalha em servidores separados
    ''' </summary>
    enuBaseDescentralizada = 2
    ''' <summary>
    ''' Base Singular
    ''' </summary>
    enuBaseAutonoma = 3
    ''' <summary>
    ''' Accounting by phase, the form of the units that share the centralized base (idFormaContabilizacao 1)
    ''' </summary>
    POR_FASE = enuBaseCentralizada
End Enum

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
    ''' Base centralizada com as unidades gestoras da SEFAZ (nome usado pela ordem cronológica)
    ''' </summary>
    MasterSIAF = enuBaseCentralizada
    ' Forms under which the integrity marks (CP.Cripto) keep no backup table.
    Mista = 4
    FPR = 5
    Siconfi = 7
    FinanceiroSemReplica = 8
    PPATemporario = 9
    ''' <summary>
    ''' A base do PPA, com o valor de enuBancoFinanceira.Banco_PA (base das tabelas com integridade)
    ''' </summary>
    PPAGeral = 6
    ''' <summary>
    ''' A base da integração (base das tabelas com integridade)
    ''' </summary>
    Integracao = 10
    ''' <summary>
    ''' Accounting by phase, the form of the units that share the centralized base (idFormaContabilizacao 1)
    ''' </summary>
    POR_FASE = enuBaseCentralizada
    ' Names used by the application services: the autonomous base, the decentralised one (MAI),
    ' and the base integrated with the PCASP, which continues from 11.
    Autonomo = enuBaseAutonoma
    MAI = enuBaseDescentralizada
    PCASPIntegracao = 11
    tbdGestoraConsolidadora = PCASPIntegracao
    ' The centralized base under the names of the contract and GP-integration services: the
    ' administration's units, each unit (UG) keeping its own phases in it.
    Administracao = enuBaseCentralizada
    UG = enuBaseCentralizada
    ' The single base under the name of the FM application's test parameters (029).
    SQLServer = enuBaseAutonoma
    ' CP's names for the centralized base (idFormaContabilizacao).
    enuCentralizadora = enuBaseCentralizada
    UnicoCentralizado = enuBaseCentralizada
    ' Other names callers give these members
    Centralizadora = enuCentralizadora
End Enum

' Supplies report data for a process number as SULibrary clsContainer objects: the process, its
' taxpayers and its indicatives. It also gives a figure path looked up by report code.
Imports VBLibrary
Imports SULibrary

Public Interface IProcessoReinfRelatorioDAO
    Inherits IDisposable

    Function ObterDadosProcesso(parNrProcesso As String, parDatabasePPA As DAODatabase) As clsContainer
    Function ObterDadosContribuinte(parNrProcesso As String, parDatabasePPA As DAODatabase) As clsContainer
    Function ObterDadosIndicativos(parNrProcesso As String, parDatabasePPA As DAODatabase) As clsContainer
    Function ObterCaminhoFigura(cdRelatorio As Integer, parDatabase As DAODatabase) As String

End Interface

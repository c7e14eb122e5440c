Imports GARMETIX.Financeira.CP.Dados
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports System.Collections.Generic

''' <summary>
''' The contract of Lei4320Anexo12Servico, as its members implement it.
''' </summary>
Public Interface ILei4320Anexo12Servico

    Function ObterReceitas() As clsContainer
    Function ObterDespesas() As clsContainer
    Function ObterRestosPNP() As clsContainer
    Function ObterRestosPP() As clsContainer
    Sub GerarDadosRelatorio()

End Interface

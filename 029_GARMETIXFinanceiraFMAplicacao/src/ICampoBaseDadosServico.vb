' Declares a disposable contract to read, add and update CampoBaseDadosViewModel records, each
' call taking a parDataBasePPA handle. Reads are keyed by a CamposFormatacaoOB value.
Option Strict On
Option Explicit On

Imports VBLibrary
Imports GARMETIX.Financeira.FM.Dominio


Public Interface ICampoBaseDadosServico

	Inherits IDisposable


	Function Obter(ByVal parCodigo As CamposFormatacaoOB, ByVal parDataBasePPA As DAODatabase) As CampoBaseDadosViewModel
	Function Adicionar(ByVal parCampoBaseDados As CampoBaseDadosViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean

   Function Atualizar(ByVal parCampoBaseDados As CampoBaseDadosViewModel, ByVal parDataBasePPA As DAODatabase) As Boolean


End Interface

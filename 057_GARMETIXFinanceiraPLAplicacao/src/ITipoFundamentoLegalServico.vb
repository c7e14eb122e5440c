' Declares a disposable service to seed, list and describe TipoFundamentoLegal values.
Imports VBLibrary

Public Interface ITipoFundamentoLegalServico
   Inherits IDisposable

   Function InsereDadosIniciais(DB As VBLibrary.DAODatabase) As Boolean

   Function ObterTodos(db As DAODatabase) As ICollection(Of TipoFundamentoLegalViewModel)

   ''' <summary>
   ''' Needs no database, only the enum value.
   ''' </summary>
   Function ObterDescricao(parTipoFundamento As Global.GARMETIX.Financeira.Dominio.TipoFundamentoLegalEnum) As String

End Interface

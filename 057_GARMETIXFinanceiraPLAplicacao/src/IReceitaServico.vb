' Declares a disposable service of revenue queries, each run against a DAODatabase the caller
' supplies and returning ReceitaViewModel results, singly or as collections.
Imports VBLibrary

Public Interface IReceitaServico

   Inherits IDisposable

   Function ObterReceita(cdReceita As Integer, cdUnidadeGestora As Integer, db As DAODatabase) As ReceitaViewModel

   ''' <summary>
   ''' Unlike ObterReceita, this returns a collection and also takes a movement date.
   ''' </summary>
   Function ObterPrevisaoReceita(parcdReceita As Integer, parcdUnidadeGestora As Integer, pardtMovimento As Date, parDatabaseMovto As DAODatabase) As ICollection(Of ReceitaViewModel)

   Function ObterSaldoReceita(cdReceita As Integer, cdUnidadeGestora As Integer, nrSequencia As Integer, db As DAODatabase) As ReceitaViewModel

   Function ObterSaldoAcumuladoReceita(cdReceita As Integer, dtMovimento As Date, db As DAODatabase) As ReceitaViewModel

   Function ObterSaldoAcumuladoPosReceita(cdReceita As Integer, db As DAODatabase) As ReceitaViewModel

   ''' <summary>
   ''' Takes a collection yet returns a single ReceitaViewModel.
   ''' </summary>
   Function ConsultaPrevisaoReceita(parLista As ICollection(Of ReceitaViewModel), parDataBasePPA As DAODatabase) As ReceitaViewModel

   Function ObterPorNatureza(parIdNaturezaReceita As Integer, parDataBasePPA As DAODatabase) As ICollection(Of ReceitaViewModel)

End Interface

Imports GARMETIX.Financeira.REINF.Dados
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary

''' <summary>
''' Most lookups key on the process number as a String and return a clsContainer.
''' ObterInformacoesRelatorio takes no connection at all, while GerarRelatorio filters by a date
''' range on the PPA connection.
''' </summary>
Public Interface IProcessoReinfRelatorioServico
   Inherits IDisposable

   ''' <summary>
   ''' Obtem informções de dados para relatório da tela de ProcessoReinf
   ''' </summary>      
   ''' <returns>Objeto de ProcessoReinfRelatorioViewModel</returns>
   ''' <remarks></remarks>
   Function ObterInformacoesRelatorio() As ProcessoReinfRelatorioViewModel

   ''' <summary>
   ''' Obtem os dados do processo
   ''' </summary>
   ''' <param name="parNrProcesso">Número do processo</param>
   ''' <param name="parDatabasePPA">DataBase de PPA</param>
   ''' <returns>Resultados</returns>
   ''' <remarks></remarks>
   Function ObterDadosProcesso(ByVal parNrProcesso As String, ByVal parDatabasePPA As DAODatabase) As clsContainer

   ''' <summary>
   ''' Obtem os dados do contribuinte do processo
   ''' </summary>
   ''' <param name="parNrProcesso">Número do processo</param>
   ''' <param name="parDatabasePPA">DataBase de PPA</param>
   ''' <returns>Resultados</returns>
   ''' <remarks></remarks>
   Function ObterDadosContribuinte(ByVal parNrProcesso As String, ByVal parDatabasePPA As DAODatabase) As clsContainer

   ''' <summary>
   ''' Obtem os dados do indicativo do processo
   ''' </summary>
   ''' <param name="parNrProcesso">Número do processo</param>
   ''' <param name="parDatabasePPA">DataBase de PPA</param>
   ''' <returns>Resultados</returns>
   ''' <remarks></remarks>
   Function ObterDadosIndicativo(ByVal parNrProcesso As String, ByVal parDatabasePPA As DAODatabase) As clsContainer

   ''' <summary>
   ''' Gerar dados processo reinf para relatório de acordo com datas e database
   ''' </summary>
   ''' <param name="parDataInicial">Data inicial</param>
   ''' <param name="parDataFinal">Data final</param>
   ''' <param name="parDatabasePPA">Conexão com PPA</param>
   ''' <returns>dados do relatório</returns>
   ''' <remarks></remarks>
   Function GerarRelatorio(ByVal parDataInicial As Date, ByVal parDataFinal As Date, ByVal parDatabasePPA As DAODatabase) As ProcessoReinfRelatorioViewModel

End Interface

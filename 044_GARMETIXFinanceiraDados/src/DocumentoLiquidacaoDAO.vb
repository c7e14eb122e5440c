' Reads and writes rows of the DOCUMENTO_LIQUIDACAO table, each keyed by unit code
' (cdUnidadeGestora), emission year, nrEmpenho, sub-sequence (nrSequenciaSubempenho) and a
' sequence number. Rows with idEstorno 1 count positive in the sums and rows with idEstorno 2
' count negative. An idEstorno 2 row points back to its idEstorno 1 row through
' nrSequenciaSistema. Every method builds SQL text by interpolation and passes it, with the
' caller's DAODatabase, to supExecutaSQL, supValorSQL, supEnumeraSQL or supExisteSQL, so the class
' keeps no state between calls. Most write methods throw DataException carrying
' glbMensagemErroODBC when execution returns False. Some filters depend on
' ParametrosSistema.UFPrefeitura, or on a separate database that holds Movimento and is named from
' a prefix and an exercise.
Imports System.Collections.Generic
Imports System.Data.Odbc
Imports VBLibrary
Imports VBLibrary.DAODatabase
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils

''' <summary>
''' Has no fields, so each call is independent and the connection or transaction scope belongs
''' entirely to the DAODatabase the caller passes in. Several members are declared Private yet
''' implement interface members, so they are reachable only through IDocumentoLiquidacaoDAO.
''' </summary>
Public Class DocumentoLiquidacaoDAO
  Implements IDocumentoLiquidacaoDAO


#Region "Métodos Comuns"

#Region "Destrutor"

  ''' <summary>
  ''' Empty hook for the usual dispose pattern: the class holds nothing to release. A subclass that
  ''' overrides it receives True when the call comes from the public Dispose.
  ''' </summary>
  Protected Overridable Sub Dispose(disposing As Boolean)
  End Sub

  Public Sub Dispose() Implements IDocumentoLiquidacaoDAO.Dispose
    Dispose(True)
    ' Tells the runtime that this instance needs no finalizer pass, because Dispose(True) has
    ' already run.
    GC.SuppressFinalize(Me)
  End Sub

#End Region

  ''' <summary>
  ''' Rewrites every mapped column of the row whose ID equals parDocumentoLiquidacao.Id, so the
  ''' object must be fully loaded first; any property left at its default overwrites the stored
  ''' value. Dates here go through ToSqlComDataHora, while Adicionar uses ToSqlComData for the same
  ''' columns, so a change to date handling must be checked in both methods.
  ''' </summary>
  Public Function Atualizar(parDocumentoLiquidacao As DocumentoLiquidacao, parDataBaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.Atualizar
    ' Each If(x > 0, x, "NULL") writes the keyword NULL for zero or negative values, for example
    ' IdProcesso 0 gives ID_PROCESSO_REINF = NULL and IdProcesso 17 gives 17. TipoRepasse is an
    ' enum, converted with CInt before the test. The column set must stay aligned with Adicionar.
    If Not supExecutaSQL(
           $"UPDATE DOCUMENTO_LIQUIDACAO SET 
                        cdUnidadeGestora = {parDocumentoLiquidacao.cdUnidadeGestora}
                        , dtAnoEmissao = {parDocumentoLiquidacao.dtAnoEmissao}
                        , nrEmpenho = {parDocumentoLiquidacao.nrEmpenho.ToSqlComString}
                        , nrSequenciaSubempenho = {parDocumentoLiquidacao.nrSequenciaSubempenho}
                        , nrSequencia = {parDocumentoLiquidacao.nrSequencia} 
                        , tpDocumento = {parDocumentoLiquidacao.tpDocumento}
                        , nrDocumento = {parDocumentoLiquidacao.nrDocumento.ToSqlComString}
                        , nrSerie = {parDocumentoLiquidacao.nrSerie.ToSqlComString}
                        , vlDocumento = {parDocumentoLiquidacao.vlDocumento.ToSqlComDecimal}
                        , idEstorno = {parDocumentoLiquidacao.idEstorno} 
                        , nrSequenciaSistema = {parDocumentoLiquidacao.nrSequenciaSistema}
                        , dtEmissaoDocto = {parDocumentoLiquidacao.dtEmissaoDocto.ToSqlComDataHora}
                        , vlLiquidacao = {parDocumentoLiquidacao.vlLiquidacao.ToSqlComDecimal}
                        , dtLiquidacao = {parDocumentoLiquidacao.dtLiquidacao.ToSqlComDataHora}
                        , dtAnoLiquidacao = {parDocumentoLiquidacao.dtAnoLiquidacao}
                        , qtCombustivel =  {parDocumentoLiquidacao.qtCombustivel.ToSqlComDecimal}
                        , nrModeloNF = {parDocumentoLiquidacao.nrModeloNF.ToSqlComString}      
                        , nrAutorizacaoNF = {parDocumentoLiquidacao.nrAutorizacaoNF.ToSqlComString}
                        , tpDoctoRestos = {parDocumentoLiquidacao.tpDoctoRestos}
                        , nrDoctoRestos = {parDocumentoLiquidacao.nrDoctoRestos.ToSqlComString}
                        , cdPessoaResponsavel = {parDocumentoLiquidacao.cdPessoaResponsavel}
                        , dsSerie = {parDocumentoLiquidacao.dsSerie.ToSqlComString}      
                        , qtPneus = {parDocumentoLiquidacao.qtPneus}
                        , cdTipoObjeto = {parDocumentoLiquidacao.cdTipoObjeto}
                        , dtVencimento = {parDocumentoLiquidacao.dtVencimento.ToSqlComDataHora}
                        , nrAIDF = {parDocumentoLiquidacao.nrAIDF.ToSqlComString}    
                        , nrNotaFiscalEletronica = {parDocumentoLiquidacao.nrNotaFiscalEletronica.ToSqlComString}   
                        , dtAnoProcessoPagamento = {parDocumentoLiquidacao.dtAnoProcessoPagamento}
                        , nrProcessoPagamento = {parDocumentoLiquidacao.nrProcessoPagamento.ToSqlComString}    
                        , ID_ARQUIVO_ANEXADO = {parDocumentoLiquidacao.ID_ARQUIVO_ANEXADO}
                        , nmPessoa = {parDocumentoLiquidacao.nmPessoa.ToSqlComString}      
                        , vlICMSDestacado = {parDocumentoLiquidacao.vlICMSDestacado.ToSqlComDecimal}
                        , vlICMSRetido = {parDocumentoLiquidacao.vlICMSRetido.ToSqlComDecimal}
                        , nrSerieSeloSEFA = {parDocumentoLiquidacao.nrSerieSeloSEFA.ToSqlComString}   
                        , nrSeloSEFA = {parDocumentoLiquidacao.nrSeloSEFA.ToSqlComString}     
                        , cdCST = {parDocumentoLiquidacao.cdCST}
                        , CD_TIPO_SERVICO = {parDocumentoLiquidacao.CD_TIPO_SERVICO}
                        , VL_BASE = {parDocumentoLiquidacao.VL_BASE.ToSqlComDecimal}
                        , VL_RETENCAO = {parDocumentoLiquidacao.VL_RETENCAO.ToSqlComDecimal}
                        , VL_SERVICOS20 = {parDocumentoLiquidacao.VL_SERVICOS20.ToSqlComDecimal} 
                        , VL_SERVICOS25 = {parDocumentoLiquidacao.VL_SERVICOS25.ToSqlComDecimal}
                        , VL_SERVICOS15 = {parDocumentoLiquidacao.VL_SERVICOS15.ToSqlComDecimal} 
                        , VL_RETENCAOSUB = {parDocumentoLiquidacao.VL_RETENCAOSUB.ToSqlComDecimal}		
                        , VL_ADICIONALRET = {parDocumentoLiquidacao.VL_ADICIONALRET.ToSqlComDecimal}
                        , VL_ADICIONALRETNR = {parDocumentoLiquidacao.VL_ADICIONALRETNR.ToSqlComDecimal}
                        , VL_RETENCAOPRINNE = {parDocumentoLiquidacao.VL_RETENCAOPRINNE.ToSqlComDecimal}
                        , ID_NOTA_FISCAL_SERVICO = {If(parDocumentoLiquidacao.ID_NOTA_FISCAL_SERVICO > 0, parDocumentoLiquidacao.ID_NOTA_FISCAL_SERVICO, "NULL")}
                        , CD_TIPO_REPASSE = {If(CInt(parDocumentoLiquidacao.TipoRepasse) > 0, CInt(parDocumentoLiquidacao.TipoRepasse), "NULL")}
                        , DS_RECURSO_REPASSADO = {parDocumentoLiquidacao.DescricaoRecursoRepassado.ToSqlComString}
                        , ID_PROCESSO_REINF = {If(parDocumentoLiquidacao.IdProcesso > 0, parDocumentoLiquidacao.IdProcesso, "NULL")}
                        , ST_CONTRIB_PREVID_FOLHAPGTO =  {parDocumentoLiquidacao.ST_CONTRIB_PREVID_FOLHAPGTO.ToSqlComString} 
						, CD_INDICATIVO_AQUISICAO =  {parDocumentoLiquidacao.CD_INDICATIVO_AQUISICAO}			
						, VL_BRUTO = {parDocumentoLiquidacao.VL_BRUTO.ToSqlComDecimal}  							
						, VL_CONTRIB_PREVID	= {parDocumentoLiquidacao.VL_CONTRIB_PREVID.ToSqlComDecimal}  				
						, VL_GILRAT	= {parDocumentoLiquidacao.VL_GILRAT.ToSqlComDecimal}  						
						, VL_SENAR = {parDocumentoLiquidacao.VL_SENAR.ToSqlComDecimal}  							
						, VL_CONTRIB_PREVID_NAORETIDO = {parDocumentoLiquidacao.VL_CONTRIB_PREVID_NAORETIDO.ToSqlComDecimal}  		
						, VL_GILRAT_NAORETIDO = {parDocumentoLiquidacao.VL_GILRAT_NAORETIDO.ToSqlComDecimal}  				
						, VL_SENAR_NAORETIDO = {parDocumentoLiquidacao.VL_SENAR_NAORETIDO.ToSqlComDecimal}  
                        WHERE ID = {parDocumentoLiquidacao.Id}",
           640, parDataBaseMovto) Then
      ' Failure is reported only through this exception. Otherwise the method returns True, so
      ' callers never receive False.
      Throw New DataException(glbMensagemErroODBC)
    End If
    Return True
  End Function

  ''' <summary>
  ''' Inserts one row with the same columns as Atualizar. The column list and the VALUES list are
  ''' matched by position, so a new column has to be added at the same place in both lists. The
  ''' generated key is written back into the caller's object afterwards.
  ''' </summary>
  Public Function Adicionar(ByRef parDocumentoLiquidacao As DocumentoLiquidacao, parDataBaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.Adicionar
    ' ID_NOTA_FISCAL_SERVICO, CD_TIPO_REPASSE and ID_PROCESSO_REINF follow the same rule as in
    ' Atualizar: a value of zero or less is stored as NULL and is not inserted as 0.
    If Not supExecutaSQL(
           $"INSERT INTO DOCUMENTO_LIQUIDACAO
                        (cdUnidadeGestora
                        ,dtAnoEmissao 
                        ,nrEmpenho 
                        ,nrSequenciaSubempenho
                        ,nrSequencia
                        ,tpDocumento
                        ,nrDocumento
                        ,nrSerie
                        ,vlDocumento
                        ,idEstorno
                        ,nrSequenciaSistema
                        ,dtEmissaoDocto
                        ,vlLiquidacao
                        ,dtLiquidacao 
                        ,dtAnoLiquidacao
                        ,qtCombustivel
                        ,nrModeloNF  
                        ,nrAutorizacaoNF
                        ,tpDoctoRestos
                        ,nrDoctoRestos
                        ,cdPessoaResponsavel
                        ,dsSerie  
                        ,qtPneus 
                        ,cdTipoObjeto
                        ,dtVencimento
                        ,nrAIDF 
                        ,nrNotaFiscalEletronica 
                        ,dtAnoProcessoPagamento
                        ,nrProcessoPagamento   
                        ,ID_ARQUIVO_ANEXADO
                        ,nmPessoa      
                        ,vlICMSDestacado
                        ,vlICMSRetido
                        ,nrSerieSeloSEFA 
                        ,nrSeloSEFA
                        ,cdCST
                        ,CD_TIPO_SERVICO
                        ,VL_BASE
                        ,VL_RETENCAO 
                        ,VL_SERVICOS20 
                        ,VL_SERVICOS25
                        ,VL_SERVICOS15
                        ,VL_RETENCAOSUB		
                        ,VL_ADICIONALRET
                        ,VL_ADICIONALRETNR
                        ,VL_RETENCAOPRINNE
                        ,ID_NOTA_FISCAL_SERVICO
                        ,CD_TIPO_REPASSE
                        ,DS_RECURSO_REPASSADO
                        ,ID_PROCESSO_REINF
		                ,ST_CONTRIB_PREVID_FOLHAPGTO	 
						,CD_INDICATIVO_AQUISICAO			
						,VL_BRUTO							
						,VL_CONTRIB_PREVID					
						,VL_GILRAT							
						,VL_SENAR							
						,VL_CONTRIB_PREVID_NAORETIDO		
						,VL_GILRAT_NAORETIDO				
						,VL_SENAR_NAORETIDO)
                    VALUES 
                        ({parDocumentoLiquidacao.cdUnidadeGestora}
                        ,{parDocumentoLiquidacao.dtAnoEmissao}
                        ,{parDocumentoLiquidacao.nrEmpenho.ToSqlComString}
                        ,{parDocumentoLiquidacao.nrSequenciaSubempenho}
                        ,{parDocumentoLiquidacao.nrSequencia} 
                        ,{parDocumentoLiquidacao.tpDocumento}
                        ,{parDocumentoLiquidacao.nrDocumento.ToSqlComString}
                        ,{parDocumentoLiquidacao.nrSerie.ToSqlComString}
                        ,{parDocumentoLiquidacao.vlDocumento.ToSqlComDecimal}
                        ,{parDocumentoLiquidacao.idEstorno}
                        ,{parDocumentoLiquidacao.nrSequenciaSistema}
                        ,{parDocumentoLiquidacao.dtEmissaoDocto.ToSqlComData}
                        ,{parDocumentoLiquidacao.vlLiquidacao.ToSqlComDecimal}
                        ,{parDocumentoLiquidacao.dtLiquidacao.ToSqlComData}
                        ,{parDocumentoLiquidacao.dtAnoLiquidacao}
                        ,{parDocumentoLiquidacao.qtCombustivel.ToSqlComDecimal}
                        ,{parDocumentoLiquidacao.nrModeloNF.ToSqlComString}
                        ,{parDocumentoLiquidacao.nrAutorizacaoNF.ToSqlComString}
                        ,{parDocumentoLiquidacao.tpDoctoRestos}
                        ,{parDocumentoLiquidacao.nrDoctoRestos.ToSqlComString}
                        ,{parDocumentoLiquidacao.cdPessoaResponsavel}
                        ,{parDocumentoLiquidacao.dsSerie.ToSqlComString}
                        ,{parDocumentoLiquidacao.qtPneus}
                        ,{parDocumentoLiquidacao.cdTipoObjeto}
                        ,{parDocumentoLiquidacao.dtVencimento.ToSqlComData}
                        ,{parDocumentoLiquidacao.nrAIDF.ToSqlComString}
                        ,{parDocumentoLiquidacao.nrNotaFiscalEletronica.ToSqlComString}
                        ,{parDocumentoLiquidacao.dtAnoProcessoPagamento}
                        ,{parDocumentoLiquidacao.nrProcessoPagamento.ToSqlComString}
                        ,{parDocumentoLiquidacao.ID_ARQUIVO_ANEXADO}
                        ,{parDocumentoLiquidacao.nmPessoa.ToSqlComString} 
                        ,{parDocumentoLiquidacao.vlICMSDestacado.ToSqlComDecimal}
                        ,{parDocumentoLiquidacao.vlICMSRetido.ToSqlComDecimal}
                        ,{parDocumentoLiquidacao.nrSerieSeloSEFA.ToSqlComString}
                        ,{parDocumentoLiquidacao.nrSeloSEFA.ToSqlComString}
                        ,{parDocumentoLiquidacao.cdCST}
                        ,{parDocumentoLiquidacao.CD_TIPO_SERVICO}
                        ,{parDocumentoLiquidacao.VL_BASE.ToSqlComDecimal}
                        ,{parDocumentoLiquidacao.VL_RETENCAO.ToSqlComDecimal}
                        ,{parDocumentoLiquidacao.VL_SERVICOS20.ToSqlComDecimal} 
                        ,{parDocumentoLiquidacao.VL_SERVICOS25.ToSqlComDecimal}
                        ,{parDocumentoLiquidacao.VL_SERVICOS15.ToSqlComDecimal}
                        ,{parDocumentoLiquidacao.VL_RETENCAOSUB.ToSqlComDecimal}
                        ,{parDocumentoLiquidacao.VL_ADICIONALRET.ToSqlComDecimal}
                        ,{parDocumentoLiquidacao.VL_ADICIONALRETNR.ToSqlComDecimal}
                        ,{parDocumentoLiquidacao.VL_RETENCAOPRINNE.ToSqlComDecimal}
                        ,{If(parDocumentoLiquidacao.ID_NOTA_FISCAL_SERVICO > 0, parDocumentoLiquidacao.ID_NOTA_FISCAL_SERVICO, "NULL")}
                        ,{If(CInt(parDocumentoLiquidacao.TipoRepasse) > 0, CInt(parDocumentoLiquidacao.TipoRepasse), "NULL")}
                        ,{parDocumentoLiquidacao.DescricaoRecursoRepassado.ToSqlComString}
                        ,{If(parDocumentoLiquidacao.IdProcesso > 0, parDocumentoLiquidacao.IdProcesso, "NULL")}
                        ,{parDocumentoLiquidacao.ST_CONTRIB_PREVID_FOLHAPGTO.ToSqlComString} 
						,{parDocumentoLiquidacao.CD_INDICATIVO_AQUISICAO}			
						,{parDocumentoLiquidacao.VL_BRUTO.ToSqlComDecimal}  							
						,{parDocumentoLiquidacao.VL_CONTRIB_PREVID.ToSqlComDecimal}  				
						,{parDocumentoLiquidacao.VL_GILRAT.ToSqlComDecimal}  						
						,{parDocumentoLiquidacao.VL_SENAR.ToSqlComDecimal}  							
						,{parDocumentoLiquidacao.VL_CONTRIB_PREVID_NAORETIDO.ToSqlComDecimal}  		
						,{parDocumentoLiquidacao.VL_GILRAT_NAORETIDO.ToSqlComDecimal}  				
						,{parDocumentoLiquidacao.VL_SENAR_NAORETIDO.ToSqlComDecimal})",
           640, parDataBaseMovto) Then
      ' The exception leaves parDocumentoLiquidacao.Id unchanged, because the identity read below
      ' is reached only after a successful insert.
      Throw New DataException(glbMensagemErroODBC)
    End If
    ' SQL Server's @@IDENTITY returns the last identity value created in the session, so this must
    ' run on the same parDataBaseMovto directly after the INSERT. An identity created by a trigger
    ' in between would be returned in its place.
    parDocumentoLiquidacao.Id = CInt(supValorSQL("SELECT @@IDENTITY AS ID", 512, parDataBaseMovto, "ID", -1))
    Return True
  End Function

  ''' <summary>
  ''' Matches both ID and cdUnidadeGestora, so a correct ID with a different unit code returns
  ''' Nothing. FirstOrDefault also yields Nothing when no row matches.
  ''' </summary>
  Public Function ObterPorID(parCdUG As Integer, parIdDocto As Double, parDatabaseMovto As DAODatabase) As DocumentoLiquidacao Implements IDocumentoLiquidacaoDAO.ObterPorID
    Return supEnumeraSQL(Of DocumentoLiquidacao)(
    $"SELECT * FROM DOCUMENTO_LIQUIDACAO 
                    WHERE ID = {parIdDocto}
                      AND cdUnidadeGestora = {parCdUG}",
       512, parDatabaseMovto).FirstOrDefault()
  End Function

  Public Function Existe(parIdDocto As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.Existe
    ' Passes 0 as the unit code, so the lookup matches only a row with this ID whose
    ' cdUnidadeGestora is 0.
    Dim resultadoPesquisa = ObterPorID(0, parIdDocto, parDataBasePPA)
    Return resultadoPesquisa IsNot Nothing
  End Function

  ''' <summary>
  ''' Only composes and returns the query text; the caller runs it. parNrSubEmpenho is a string and
  ''' is converted with Val, and parDatabaseMovto takes no part in building the text.
  ''' </summary>
  Public Function ObterSQLConsulta(parCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As String, parOperacaoLiquidacao As TipoOperacaoLiquidacao, parTipoLiquidacao As TipoLiquidacaoEnum, parNrLiquidacao As Integer, parNrEstorno As Integer, parBancoDados As String, parUfComValidacaoEspecifica As Boolean, parExisteDoctoAjuste As Boolean, parEstornoLiqPrestacao As Boolean, parDatabaseMovto As DAODatabase) As String Implements IDocumentoLiquidacaoDAO.ObterSQLConsulta
    ' Shapes columns for display: a NULL dtVencimento comes back as '' and a NULL
    ' ID_ARQUIVO_ANEXADO as 0, and idEstorno becomes 'Sim' for 2 and 'Não' for any other value.
    Dim lstrComandoSQL As AutoStringBuilder = "SELECT DL.ID
                        , DL.tpDocumento
                        , DL.nrDocumento
                        , DL.nrSerie
                        , DL.dsSerie
                        , DL.vlDocumento
                        , DL.dtEmissaoDocto
                        , DL.qtCombustivel
                        , DL.qtPneus
                        , DL.cdTipoObjeto
                        , DL.nrNotaFiscalEletronica
                        , DL.nrAIDF
                        , COALESCE(DL.dtVencimento,'') dtVencimento
                        , COALESCE(DL.ID_ARQUIVO_ANEXADO,0) ID_ARQUIVO_ANEXADO
                        , CASE WHEN DL.idEstorno = 2 THEN 'Sim' ELSE 'Não' END as idEstorno
                        , DL.cdPessoaResponsavel
                        , DL.nmPessoa
                        , DL.nrModeloNF
                        , nrAutorizacaoNF
                        , DL.vlICMSDestacado
                        , DL.vlICMSRetido
                        , DL.nrSerieSeloSEFA
                        , DL.nrSeloSEFA
                        , DL.cdCST
                        , DL.ID_ARQUIVO_ANEXADO"

    ' The same flag controls the M.dtMovimento column here and the join below, so both must change
    ' together or the query refers to an alias M that does not exist.
    If Not parUfComValidacaoEspecifica Then
      lstrComandoSQL &= " , M.dtMovimento"
    End If

    lstrComandoSQL &= " FROM DOCUMENTO_LIQUIDACAO DL"
    If Not parUfComValidacaoEspecifica Then
      ' parBancoDados is inserted unquoted as the database part of a three-part name, so it must
      ' be a plain database name such as the one holding Movimento for the exercise.
      lstrComandoSQL &= $" INNER JOIN {parBancoDados}.dbo.Movimento M ON"
      lstrComandoSQL &= "             (M.cdUnidadeGestora = DL.cdUnidadeGestora"
      lstrComandoSQL &= "              AND M.nrSequencia = DL.nrSequencia)"
    End If
    lstrComandoSQL &= $" WHERE DL.cdUnidadeGestora = {parCdUg}"
    lstrComandoSQL &= $"   AND DL.dtAnoEmissao = {parDtAnoEmissao}"
    lstrComandoSQL &= $"   AND DL.nrEmpenho = {parNrEmpenho.ToSqlComString}"
    ' The sub-sequence filter is dropped only for PrestacaoContas when the state flag is off, so
    ' accounts-rendering rows from every subempenho of the empenho are listed.
    If parTipoLiquidacao <> TipoLiquidacaoEnum.PrestacaoContas OrElse parUfComValidacaoEspecifica Then
      ' Val turns the string into a number: "3" gives 3, and "" or non-numeric text gives 0, which
      ' then matches sub-sequence 0.
      lstrComandoSQL &= $" AND DL.NrSequenciaSubempenho = {Val(parNrSubEmpenho)}"
    End If

    ' Any operation other than LiquidaConta or EstornaConta adds no sequence filter, so every
    ' document of the empenho (and sub-sequence) is returned.
    If parOperacaoLiquidacao = TipoOperacaoLiquidacao.LiquidaConta Then
      lstrComandoSQL &= $" AND DL.nrSequencia = {parNrLiquidacao}"
      lstrComandoSQL &= " AND DL.idEstorno = 1"
    ElseIf parOperacaoLiquidacao = TipoOperacaoLiquidacao.EstornaConta Then
      ' Without an adjustment document, a plain Liquidacao reversal shows the original documents
      ' (idEstorno 1) of the liquidation sequence.
      If (Not parExisteDoctoAjuste AndAlso parTipoLiquidacao = TipoLiquidacaoEnum.Liquidacao) Then
        lstrComandoSQL &= $" AND DL.nrSequencia = {parNrLiquidacao}"
        lstrComandoSQL &= "  AND DL.idEstorno = 1"
      ElseIf (parEstornoLiqPrestacao AndAlso parTipoLiquidacao = TipoLiquidacaoEnum.Liquidacao) OrElse
         (Not parUfComValidacaoEspecifica AndAlso parNrEstorno = 0) Then
        ' This branch filters by the liquidation sequence alone, with no idEstorno filter, so
        ' original and reversal rows stored under that sequence are both returned. Example: state
        ' flag off and parNrEstorno 0 lands here.
        lstrComandoSQL &= $" AND DL.nrSequencia = {parNrLiquidacao}"
      Else
        ' Reversal rows are found by their own sequence (parNrEstorno) and by nrSequenciaSistema
        ' pointing back to the liquidation, restricted to idEstorno 2.
        lstrComandoSQL &= $" AND DL.nrSequencia = {parNrEstorno}"
        lstrComandoSQL &= $" AND DL.nrSequenciaSistema = {parNrLiquidacao}"
        lstrComandoSQL &= "  AND DL.idEstorno = 2"
      End If
    End If
    ' Sorting by type and then number lets the caller show documents grouped by kind.
    lstrComandoSQL &= " ORDER BY tpdocumento, nrDocumento"

    Return lstrComandoSQL
  End Function

  ''' <summary>
  ''' Despite the name, returns the matching rows and not a Boolean; an empty list means no
  ''' conflict. It finds nota fiscal documents of the same supplier, number and dsSerie whose
  ''' emission or due date differs from the dates given.
  ''' </summary>
  Private Function ExisteNFsMesmaNumeracao(parPrefixoSQL As String, parExercicio As Integer, parDataBaseMovto As DAODatabase, parCdFornecedor As Integer, parNrDocto As String, parDsSerie As String, parDtEmissao As Date, parDtVencto As Date) As List(Of DocumentoLiquidacao) Implements IDocumentoLiquidacaoDAO.ExisteNFsMesmaNumeracao
    ' The Movimento database name is built as prefix + "CPE" + exercise, so the two parameters
    ' must name an existing database. Under SQL's three-valued logic, a <> comparison against a
    ' NULL date is not true, so a NULL in either date column does not by itself make a row match.
    Return supEnumeraSQL(Of DocumentoLiquidacao)($"SELECT Doc.*
                                    FROM DOCUMENTO_LIQUIDACAO Doc, {parPrefixoSQL}CPE{parExercicio}.dbo.Movimento Mov
                                    WHERE Doc.tpDocumento = {CInt(TipoDocumentoEnum.NotaFiscal)}
                                       AND Mov.cdUnidadeGestora = Doc.cdUnidadeGestora
                                       AND Mov.nrSequencia = Doc.nrSequencia
                                       AND Mov.cdFornecedor = {parCdFornecedor}
                                       AND Doc.nrDocumento = {parNrDocto.ToSqlComString}
                                       AND Doc.dsSerie = {parDsSerie.ToSqlComString}
                                       AND (Doc.dtEmissaoDocto <> {parDtEmissao.ToSqlComDataHora}
                                        OR  Doc.dtVencimento <> {parDtVencto.ToSqlComDataHora})",
                                  512, parDataBaseMovto).ToList()


  End Function

  ''' <summary>
  ''' Starts from the unit, year and nrEmpenho, then appends each optional filter only when its
  ''' argument is set (above zero or non-empty). Unused arguments therefore widen the search and do
  ''' not fail it.
  ''' </summary>
  Public Function Obter(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parTipoDocumento As Integer, parNrDocumento As String, parModeloNF As String, parNrSerie As String, parNrEstorno As Integer, parDataBaseMovto As DAODatabase, parTipoLiquidacao As TipoLiquidacaoEnum, parIdNotaFiscalServico As Integer, parTipoSerie As String, parDsSerie As String, parNrSequenciaSistema As Integer) As DocumentoLiquidacao Implements IDocumentoLiquidacaoDAO.Obter
    Dim lstrComandoSQL As AutoStringBuilder = $"SELECT * FROM DOCUMENTO_LIQUIDACAO
                            WHERE cdUnidadeGestora = {parCdUg}
                             AND dtAnoEmissao = {parAnoEmissao}
                             AND nrEmpenho = {parNrEmpenho.ToSqlComString}"
    ' A parNrSubEmpenho of 0 or less searches all sub-sequences of the empenho.
    If parNrSubEmpenho > 0 Then
      lstrComandoSQL &= $" AND nrSequenciaSubempenho = {parNrSubEmpenho}"
    End If

    ' Only one sequence filter applies, in this order: nrSequenciaSistema, then estorno, then
    ' liquidation. Example: sistema 0, estorno 5, liquidacao 3 gives nrSequencia = 5; sistema 8
    ' ignores both and filters nrSequenciaSistema = 8.
    If parNrSequenciaSistema > 0 Then
      lstrComandoSQL &= $" AND nrSequenciaSistema = {parNrSequenciaSistema}"
    ElseIf parNrEstorno > 0 Then
      lstrComandoSQL &= $"  AND nrSequencia = {parNrEstorno}"
    ElseIf parNrLiquidacao > 0 Then
      lstrComandoSQL &= $"  AND nrSequencia = {parNrLiquidacao}"
    End If

    ' Trim makes a model made only of spaces, or Nothing, count as absent, because VB's Trim
    ' returns "" for Nothing.
    If Trim(parModeloNF) <> "" Then
      lstrComandoSQL &= $" AND nrModeloNF = {parModeloNF.ToSqlComString}"
    End If

    If parTipoDocumento > 0 Then
      lstrComandoSQL &= $" AND tpDocumento = {parTipoDocumento}"
    End If

    ' In VB, Nothing compares equal to "", so a Nothing document number also skips this filter.
    If parNrDocumento <> "" Then
      lstrComandoSQL &= $" AND nrDocumento = {parNrDocumento.ToSqlComString}"
    End If

    ' The series test depends on the state code. RO and PA compare nrSerie exactly. PR compares
    ' nrSerie with parTipoSerie. Every other state compares dsSerie with parDsSerie.
    If ParametrosSistema.UFPrefeitura <> "RO" AndAlso ParametrosSistema.UFPrefeitura <> "PA" Then

      If ParametrosSistema.UFPrefeitura = "PR" Then
        If parTipoSerie <> "" Then
          lstrComandoSQL &= $" AND (nrSerie = {parTipoSerie.ToSqlComString}"
          If parTipoLiquidacao = TipoLiquidacaoEnum.Liquidacao OrElse parTipoLiquidacao = TipoLiquidacaoEnum.PrestacaoContas Then
            ' For Liquidacao and PrestacaoContas, rows saved with a blank series also match, so a
            ' document recorded without series is still found when a series is supplied.
            lstrComandoSQL &= " OR nrSerie = ' '"
          End If
          lstrComandoSQL &= ")"
        End If

      Else
        If parDsSerie <> "" Then
          lstrComandoSQL &= $" AND (dsSerie = {parDsSerie.ToSqlComString}"
          If parTipoLiquidacao = TipoLiquidacaoEnum.Liquidacao OrElse parTipoLiquidacao = TipoLiquidacaoEnum.PrestacaoContas Then
            ' Same widening as the PR branch, but on dsSerie, accepting an empty string instead of
            ' a single space.
            lstrComandoSQL &= " OR dsSerie = '' "
          End If
          lstrComandoSQL &= ")"
        End If
      End If
    Else
      ' RO and PA use parNrSerie exactly, with no blank-series fallback, whatever the liquidation
      ' type.
      If parNrSerie <> "" Then
        lstrComandoSQL &= $" AND nrSerie = {parNrSerie.ToSqlComString}"
      End If
    End If

    If parIdNotaFiscalServico > 0 Then
      lstrComandoSQL &= $" AND ID_NOTA_FISCAL_SERVICO = {parIdNotaFiscalServico}"
    End If

    ' The query has no ORDER BY, so when several rows match, which one FirstOrDefault returns is
    ' not defined. Nothing means no match.
    Return supEnumeraSQL(Of DocumentoLiquidacao)(lstrComandoSQL, 512, parDataBaseMovto).FirstOrDefault()
  End Function

  ''' <summary>
  ''' Deletes by primary key only. parId is a Double joined with &amp;, so its text form becomes the
  ''' ID literal. Returns True or throws.
  ''' </summary>
  Public Function Excluir(parId As Double, parDataBaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.Excluir

    Dim lstrComandoSQL As AutoStringBuilder = "DELETE FROM DOCUMENTO_LIQUIDACAO
                              WHERE ID = " & parId

    If Not supExecutaSQL(lstrComandoSQL, 128, parDataBaseMovto) Then
      Throw New DataException(glbMensagemErroODBC)
    End If
    Return True
  End Function

  ''' <summary>
  ''' Returns the summed vlDocumento of the selected documents, read from the vlComprovado column.
  ''' parCriterioCboEstorno chooses which sequence and idEstorno filter applies.
  ''' </summary>
  Public Function ObterValorComprovado(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parNrEstorno As Integer, parDataBaseMovto As DAODatabase, parCriterioCboEstorno As Integer, parNrSequenciaSistema As Double, parTipoDocto As Integer, parNrdocto As String, parIdEstorno As Integer, parExisteDoctoAjuste As Boolean) As Double Implements IDocumentoLiquidacaoDAO.ObterValorComprovado

    ' Grouping by the key plus nrSequencia gives one total per sequence. When the branch below
    ' fixes a single sequence, that makes exactly one group.
    Dim lstrComandoSQL As AutoStringBuilder = $"SELECT cdUnidadeGestora
                        , dtAnoEmissao
                        , nrEmpenho
                        , nrSequenciaSubempenho
                        , nrSequencia
                        , SUM(VlDocumento) AS vlComprovado
                   FROM DOCUMENTO_LIQUIDACAO
                         WHERE cdUnidadeGestora = {parCdUg}
                         AND dtAnoEmissao = {parAnoEmissao}
                         AND nrEmpenho = {parNrEmpenho.ToSqlComString}"
    If parNrSubEmpenho > 0 Then
      lstrComandoSQL &= $" And nrSequenciaSubempenho = {parNrSubEmpenho}"
    End If

    ' parNrSequenciaSistema is a Double, so it is interpolated in its default text form, for
    ' example 12 as "12".
    If parNrSequenciaSistema > 0 Then
      lstrComandoSQL &= $" AND nrSequenciaSistema = {parNrSequenciaSistema}"
    End If

    If parTipoDocto > 0 Then
      lstrComandoSQL &= $" AND tpDocumento = {parTipoDocto}"
    End If

    If Not String.IsNullOrWhiteSpace(parNrdocto) Then
      lstrComandoSQL &= $" And nrDocumento = {parNrdocto.ToSqlComString}"
    End If

    ' A negative criterion is the free mode: the reversal sequence wins when it is set, otherwise
    ' the liquidation sequence is used. idEstorno is filtered only when parIdEstorno is positive.
    If parCriterioCboEstorno < 0 Then

      If parNrEstorno > 0 Then
        lstrComandoSQL &= $" AND nrSequencia = {parNrEstorno}"
      Else
        lstrComandoSQL &= $" AND nrSequencia = {parNrLiquidacao}"
      End If

      If parIdEstorno > 0 Then
        lstrComandoSQL &= $" AND idEstorno = {parIdEstorno}"
      End If

    ElseIf parCriterioCboEstorno = OpcoesEstorno.ConsultaLiquidacao Then

      ' ConsultaLiquidacao keeps only original documents (idEstorno 1) of the liquidation
      ' sequence.
      lstrComandoSQL &= $" AND nrSequencia = {parNrLiquidacao} AND idEstorno = 1"

    ElseIf parCriterioCboEstorno = OpcoesEstorno.ConsultaEstorno Then

      '--> Nesta opção, pode ser que não haja despesa e que, portanto, o campo “doctAjuste” será processado como estorno, à semelhança do SIAFIC;
      If Not parExisteDoctoAjuste Then

        ' Without an adjustment document, the reversal query still totals the original liquidation
        ' documents, as the note above describes.
        lstrComandoSQL &= $" AND nrSequencia = {parNrLiquidacao} AND idEstorno = 1 "
      Else

        ' With an adjustment document, reversal rows (idEstorno 2) are totalled under the
        ' reversal's own sequence.
        lstrComandoSQL &= $" AND nrSequencia = {parNrEstorno} AND idEstorno = 2 "

      End If

    ElseIf parCriterioCboEstorno = OpcoesEstorno.LiquidaContaCriancaJovem Then
      ' The CriancaJovem options repeat the liquidation/reversal split without the adjustment
      ' test: liquidate gives idEstorno 1 under the liquidation sequence, and reverse gives
      ' idEstorno 2 under the reversal sequence.
      lstrComandoSQL &= $" And nrSequencia = {parNrLiquidacao} AND idEstorno = 1 "

    ElseIf parCriterioCboEstorno = OpcoesEstorno.EstornaContaCriancaJovem Then
      lstrComandoSQL &= $" And nrSequencia = {parNrEstorno} AND idEstorno = 2 "
    End If

    ' If no branch above added a sequence filter (a criterion of 0 or above that matches no
    ' option), the grouping can return one row per sequence.
    lstrComandoSQL &= " GROUP BY cdUnidadeGestora
                            , dtAnoEmissao
                            , nrEmpenho
                            , nrSequenciaSubempenho
                            , nrSequencia"
    ' The 0 passed with the column name is used as a fallback value, and CDbl converts whatever
    ' comes back to Double.
    Return CDbl(supValorSQL(lstrComandoSQL, 0, parDataBaseMovto, "vlComprovado", 0))
  End Function

  ''' <summary>
  ''' Nets originals against reversals: rows with idEstorno 1 add vlDocumento and all others
  ''' subtract it. Example: a 1000.00 document with a 300.00 reversal in the selection gives 700.00.
  ''' </summary>
  Public Function ObterSomaValor(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer,
                                 parNrEstorno As Integer, parDataBaseMovto As DAODatabase, parTipoDocto As Integer, parNrdocto As String, parSerie As String) As Double Implements IDocumentoLiquidacaoDAO.ObterSomaValor
    'Obtém de somatória da NE da última etapa do empenho para a prestação de contas
    Dim lstrComandoSQL As AutoStringBuilder = $"SELECT  SUM(iif(idEstorno = 1, vlDocumento, vlDocumento * - 1)) AS vlDocumento
                    FROM DOCUMENTO_LIQUIDACAO
                         WHERE cdUnidadeGestora = {parCdUg}
                         AND dtAnoEmissao = {parAnoEmissao}
                         AND nrEmpenho = {parNrEmpenho.ToSqlComString}"

    If parNrSubEmpenho > 0 Then
      lstrComandoSQL &= $" And nrSequenciaSubempenho = {parNrSubEmpenho}"
    End If

    ' With a reversal sequence, only that sequence is read. Otherwise the IIF matches originals by
    ' nrSequencia and reversals by nrSequenciaSistema, so a liquidation and every reversal
    ' pointing at it are summed together.
    If parNrEstorno > 0 Then
      lstrComandoSQL &= $" AND nrSequencia = {parNrEstorno}"
    ElseIf parNrLiquidacao > 0 Then
      lstrComandoSQL &= $" AND iif(idEstorno = 1, nrSequencia, nrSequenciaSistema) = {parNrLiquidacao}"
    End If

    If parTipoDocto > 0 Then
      lstrComandoSQL &= $" AND tpDocumento = {parTipoDocto}"
    End If

    If Not String.IsNullOrWhiteSpace(parNrdocto) Then
      lstrComandoSQL &= $" And  nrDocumento = {parNrdocto.ToSqlComString}"
    End If

    ' The series filter here uses nrSerie for every state, unlike Obter, which switches by
    ' UFPrefeitura.
    If Not String.IsNullOrWhiteSpace(parSerie) Then
      lstrComandoSQL &= $" AND nrSerie = {parSerie.ToSqlComString}"
    End If


    ' The alias vlDocumento in the SELECT is the column read back, so renaming one requires
    ' renaming the other.
    Return CDbl(supValorSQL(lstrComandoSQL, 0, parDataBaseMovto, "vlDocumento", 0))
  End Function

  ''' <summary>
  ''' Returns a single document for one liquidation or one reversal. The sub-sequence filter is
  ''' always applied, so sub-sequence 0 is matched literally.
  ''' </summary>
  Public Function ObterDadosTCE(paCdUg As Integer, parDtAnoEmissao As Integer, parNrEmpenho As String, parNrSubempenho As Integer,
                                parCboEstorno As Integer, parNrLiquidacao As Double, parNrEstorno As Double,
                                parDataBaseMovto As DAODatabase) As DocumentoLiquidacao Implements IDocumentoLiquidacaoDAO.ObterDadosTCE

    Dim lstrComandoSQL As AutoStringBuilder = $"  SELECT *"
    lstrComandoSQL &= $"   FROM Documento_Liquidacao"
    lstrComandoSQL &= $" WHERE cdUnidadeGestora = {paCdUg}"
    lstrComandoSQL &= $"   AND dtAnoEmissao = {parDtAnoEmissao}"
    lstrComandoSQL &= $"   AND nrEmpenho = {parNrEmpenho.ToSqlComString}"
    lstrComandoSQL &= $"   AND nrSequenciaSubempenho = {parNrSubempenho}"

    ' Only the value 1 selects the liquidation side (idEstorno 1). Any other value, including 0,
    ' selects reversal rows under parNrEstorno.
    If parCboEstorno = 1 Then
      lstrComandoSQL &= $" AND nrSequencia = {parNrLiquidacao}"
      lstrComandoSQL &= "  AND idEstorno = 1"
    Else
      lstrComandoSQL &= $" AND nrSequencia = {parNrEstorno}"
      lstrComandoSQL &= "  AND idEstorno = 2"
    End If

    ' Nothing when no row matches; with several matches, which row comes first is not defined.
    Return supEnumeraSQL(Of DocumentoLiquidacao)(lstrComandoSQL,
                  512, parDataBaseMovto).FirstOrDefault

  End Function

  ''' <summary>
  ''' Obtém documento ref. liquidação e os estornos
  ''' </summary>
  ''' <param name="parCdUg"></param>
  ''' <param name="parAnoEmissao"></param>
  ''' <param name="parNrEmpenho"></param>
  ''' <param name="parNrSubEmpenho"></param>
  ''' <param name="parNrLiquidacao">Sequência da liquidação/prestação</param>
  ''' <param name="parDataBaseMovto">Repositório</param>
  ''' <returns></returns>
  Public Function ObterDadosSomaValor(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parDataBaseMovto As DAODatabase) As DocumentoLiquidacao Implements IDocumentoLiquidacaoDAO.ObterDadosSomaValor

    ' Runs the query from ObterSQLDadosValor and returns its first row in tpDocumento, nrDocumento
    ' order, or Nothing when no group passes the HAVING filter.
    Return supEnumeraSQL(Of DocumentoLiquidacao)(ObterSQLDadosValor(parCdUg, parAnoEmissao,
                                                                    parNrEmpenho, parNrSubEmpenho,
                                                                    parNrLiquidacao),
                  512, parDataBaseMovto).FirstOrDefault
  End Function

  ''' <summary>
  ''' Builds a grouped query for one liquidation, selecting originals by nrSequencia and reversals
  ''' by nrSequenciaSistema, like ObterSomaValor. Quantities and values are signed the same way.
  ''' </summary>
  Private Function ObterSQLDadosValor(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer) As String Implements IDocumentoLiquidacaoDAO.ObterSQLDadosValor
    Dim lstrSQL As AutoStringBuilder

    ' The empenho number is left-padded with zeros to six characters and quotes are doubled, so
    ' "123" becomes '000123'. idEstorno and ID are grouping columns, so each group holds a single
    ' idEstorno value and the signed sums never mix originals with reversals. HAVING then keeps
    ' groups above zero. Example: an original of 500 forms a group of 500 and is kept, while its
    ' reversal of 500 forms a group of -500 and is dropped.
    lstrSQL = "SELECT tpDocumento
                        , nrDocumento
                        , nrSerie
                        , dtEmissaoDocto
                        , nrModeloNF
                        , nrAutorizacaoNF
                        , SUM(IIF(idEstorno = 1, qtCombustivel, qtCombustivel * - 1)) AS qtCombustivel
                        , SUM(IIF(idEstorno = 1, qtPneus, qtPneus * - 1)) AS qtPneus
                        , SUM(iif(idEstorno = 1, vlDocumento, vlDocumento * - 1)) AS vlDocumento
                        , cdPessoaResponsavel
                        , nmPessoa
                        , vlICMSDestacado
                        , vlICMSRetido
                        , nrSerieSeloSEFA
                        , nrSeloSEFA
                        , cdCST
                        , nrNotaFiscalEletronica 
                        , dsSerie
                        , idEstorno
                        , cdTipoObjeto
                        , ID_NOTA_FISCAL_SERVICO
                        , ID
                        , ID_ARQUIVO_ANEXADO
                 FROM DOCUMENTO_LIQUIDACAO
                 WHERE cdUnidadeGestora = " & parCdUg & "
                         AND dtAnoEmissao = " & parAnoEmissao & "
                         AND nrEmpenho = '" & VB6Methods.String6(6 - VB6Methods.Len6(parNrEmpenho), "0") & Replace(parNrEmpenho, "'", "''") & "'
                         AND NrSequenciaSubempenho = " & parNrSubEmpenho & "
                         AND iif(idEstorno = 1, nrSequencia, nrSequenciaSistema) = " & parNrLiquidacao & "
                 GROUP BY tpDocumento
                        , nrDocumento
                        , nrSerie
                        , dtEmissaoDocto
                        , nrModeloNF
                        , nrAutorizacaoNF
                        , cdPessoaResponsavel
                        , nmPessoa
                        , vlICMSDestacado
                        , vlICMSRetido
                        , nrSerieSeloSEFA
                        , nrSeloSEFA
                        , cdCST
                        , nrNotaFiscalEletronica 
                        , dsSerie
                        , idEstorno
                        , cdTipoObjeto
                        , ID_NOTA_FISCAL_SERVICO
                        , ID
                        , ID_ARQUIVO_ANEXADO
                 HAVING SUM(iif(idEstorno = 1, vlDocumento, vlDocumento * - 1)) > 0
                 ORDER BY tpdocumento, nrDocumento"

    Return lstrSQL
  End Function

  ''' <summary>
  ''' Sets cdPessoaResponsavel on every row of the sequence, across all its documents, not on a
  ''' single ID. The reversal sequence is used when it is positive, otherwise the liquidation
  ''' sequence.
  ''' </summary>
  Private Function AtualizarResponsavel(parCdResponsavel As Double, parCdUg As Integer, parDtAnoEmissao As Integer, parNrempenho As String, parNrSubEmpenho As Integer,
                                       parNrEstorno As Integer, parNrLiquidacao As Integer,
                                       parDatabaseMvto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.AtualizarResponsavel
    Dim lstrSQL As AutoStringBuilder

    lstrSQL = $"UPDATE DOCUMENTO_LIQUIDACAO SET 
                          cdPessoaResponsavel = {parCdResponsavel}
                          WHERE cdUnidadeGestora = {parCdUg}
                          AND dtAnoEmissao = {parDtAnoEmissao}
                          AND nrEmpenho = {parNrempenho.ToSqlComString}
                          AND nrSequenciaSubempenho = {parNrSubEmpenho}"
    ' Only one sequence is updated. Example: estorno 0 and liquidacao 4 updates the rows of
    ' sequence 4.
    If parNrEstorno > 0 Then
      lstrSQL = lstrSQL & $" AND nrSequencia = {parNrEstorno}"
    Else
      lstrSQL = lstrSQL & $" AND nrSequencia = {parNrLiquidacao}"
    End If

    ' An update matching no rows still goes through the same success check. Failure raises
    ' DataException, so the method returns only True.
    If Not supExecutaSQL(lstrSQL, 128, parDatabaseMvto) Then
      Throw New DataException(glbMensagemErroODBC)
    End If
    Return True
  End Function

  ''' <summary>
  ''' Obtém documento (liquidação ou estorno) para efetuar o estorno da prestação de contas.
  ''' "Conta" deixa de ser exibido durante o processo de prestação de contas, a partir da implementação do sistema em 01.01.2017
  ''' </summary>
  ''' <param name="parCdUg"></param>
  ''' <param name="parAnoEmissao"></param>
  ''' <param name="parNrEmpenho"></param>
  ''' <param name="parNrSubEmpenho"></param>
  ''' <param name="parNrLiquidacao">Sequência da liquidação</param>
  ''' <param name="parDataBaseMovto"></param>
  ''' <returns></returns>
  Public Function ObterParaAnulacao(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNrLiquidacao As Integer, parDataBaseMovto As DAODatabase, parTipoLiquidacao As TipoLiquidacaoEnum) As DocumentoLiquidacao Implements IDocumentoLiquidacaoDAO.ObterParaAnulacao
    ' Finds the document of one sequence that the reversal of an accounts rendering starts from.
    ' Rows of any sub-sequence match when the type is PrestacaoContas.
    Dim lstrComandoSQL As AutoStringBuilder = $"SELECT * FROM DOCUMENTO_LIQUIDACAO
                          WHERE cdUnidadeGestora = {parCdUg}
                          AND dtAnoEmissao = {parAnoEmissao}
                          AND nrEmpenho = {parNrEmpenho.ToSqlComString}"
    If parTipoLiquidacao <> TipoLiquidacaoEnum.PrestacaoContas Then
      lstrComandoSQL &= $" AND nrSequenciaSubempenho = {Val(parNrSubEmpenho)}"
    End If
    ' Val on an Integer only converts it to Double for the text, so 7 is written as 7.
    lstrComandoSQL &= $" AND nrSequencia = {Val(parNrLiquidacao)}"

    ' Only AdiantamentoPrestar restricts idEstorno, to 1 or 2. Other types take any idEstorno
    ' value and return whichever matching row comes first.
    If parTipoLiquidacao = TipoLiquidacaoEnum.AdiantamentoPrestar Then
      lstrComandoSQL &= " AND (idEstorno = 1 Or idEstorno = 2)"
    End If
    Return supEnumeraSQL(Of DocumentoLiquidacao)(lstrComandoSQL, 512, parDataBaseMovto).FirstOrDefault
  End Function

  ''' <summary>
  ''' Looks up the note's highest nrSequencia and then asks for an original (idEstorno 1) at that
  ''' sequence. Example: sequences 3 (original) and 4 (reversal) give a maximum of 4, no idEstorno 1
  ''' row exists there, and the result is Nothing.
  ''' </summary>
  Public Function ObterPorNotaFiscalServico(parNotaId As Integer, parDataBaseMovto As DAODatabase) As DocumentoLiquidacao Implements IDocumentoLiquidacaoDAO.ObterPorNotaFiscalServico
    Dim lstrComandoSQL As AutoStringBuilder = $" SELECT * FROM DOCUMENTO_LIQUIDACAO WHERE ID_NOTA_FISCAL_SERVICO = {parNotaId}
                                   AND NRSEQUENCIA  = (SELECT MAX(NRSEQUENCIA) FROM DOCUMENTO_LIQUIDACAO 
                                 WHERE ID_NOTA_FISCAL_SERVICO = {parNotaId})
                                   AND idEstorno = 1"
    Return supEnumeraSQL(Of DocumentoLiquidacao)(lstrComandoSQL,
                                       512, parDataBaseMovto).FirstOrDefault()
  End Function

  ''' <summary>
  ''' Returns every row linked to the REINF process, in no defined order, or an empty list. Rows
  ''' saved with IdProcesso 0 hold NULL there and are never returned.
  ''' </summary>
  Public Function ObterPorProcessoReinf(parProcessoId As Integer, parDataBaseMovto As DAODatabase) As ICollection(Of DocumentoLiquidacao) Implements IDocumentoLiquidacaoDAO.ObterPorProcessoReinf
    Dim lstrComandoSQL As AutoStringBuilder = "  SELECT *"
    lstrComandoSQL &= "   FROM DOCUMENTO_LIQUIDACAO"
    lstrComandoSQL &= $" WHERE ID_PROCESSO_REINF = {parProcessoId}"
    Return supEnumeraSQL(Of DocumentoLiquidacao)(lstrComandoSQL, 512, parDataBaseMovto).ToList
  End Function

  ''' <summary>
  ''' Finds the supplier's documents through EMPENHO, joining on unit, year and number. There is no
  ''' idEstorno filter, so originals and reversals are both returned, and IdEstorno is selected so
  ''' the caller can tell them apart.
  ''' </summary>
  Public Function ObterDocumentoLiquidadoPorFornecedor(parcdUnidadeGestora As Int16, parcdFornecedor As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of DocumentoLiquidacao) Implements IDocumentoLiquidacaoDAO.ObterDocumentoLiquidadoPorFornecedor
    Dim lstrComandoSql As AutoStringBuilder

    lstrComandoSql = "SELECT ID, "
    lstrComandoSql &= " DL.cdUnidadeGestora, "
    lstrComandoSql &= " DL.dtAnoEmissao, "
    lstrComandoSql &= " DL.nrEmpenho, "
    lstrComandoSql &= " DL.nrSequenciaSubempenho, "
    lstrComandoSql &= " DL.nrDocumento, "
    lstrComandoSql &= " DL.nrSerie, "
    lstrComandoSql &= " DL.dsSerie,"
    lstrComandoSql &= " DL.tpDocumento, "
    lstrComandoSql &= " DL.VlDocumento, "
    lstrComandoSql &= " DL.IdEstorno  "
    lstrComandoSql &= "FROM DOCUMENTO_LIQUIDACAO DL "
    ' The join ignores the sub-sequence, so every subempenho of an empenho belonging to the
    ' supplier is included.
    lstrComandoSql &= "JOIN EMPENHO E ON E.cdUnidadeGestora = DL.cdUnidadeGestora"
    lstrComandoSql &= "              AND E.dtAnoEmissao = DL.dtAnoEmissao "
    lstrComandoSql &= "              AND E.nrEmpenho = DL.nrEmpenho "
    lstrComandoSql &= $"WHERE DL.cdUnidadeGestora = {parcdUnidadeGestora} "
    lstrComandoSql &= $"AND E.cdFornecedor = {parcdFornecedor} "

    Return supEnumeraSQL(Of DocumentoLiquidacao)(lstrComandoSql, 512, parDataBaseMovto).ToList
  End Function

  ''' <summary>
  ''' Reads the attached-file id of the document identified by the full key plus type and number.
  ''' NULL is returned as 0 through COALESCE, and 0 is also the fallback passed to supValorSQL.
  ''' </summary>
  Public Function ObterIDArquivoAnexado(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNSequencia As Integer, parTipoDocto As Integer, parNrdocto As String, parDataBaseMovto As DAODatabase) As Double Implements IDocumentoLiquidacaoDAO.ObterIDArquivoAnexado
    ' Here the empenho number is only quote-escaped and not zero-padded, unlike
    ' ObterSQLDadosValor, so it must already be in its stored form.
    Return CDbl(supValorSQL("SELECT COALESCE(ID_ARQUIVO_ANEXADO,0) ID " &
                     " FROM DOCUMENTO_LIQUIDACAO " &
                     $"  WHERE cdUnidadeGestora = {parCdUg}" &
                     $"    AND dtAnoEmissao = {parAnoEmissao} " &
                     $"    AND nrEmpenho = '{Replace(parNrEmpenho, "'", "''")}'" &
                     $"    AND nrSequenciaSubempenho = {parNrSubEmpenho}" &
                     $"    AND nrSequencia = {parNSequencia}" &
                     $"    AND tpDocumento = {parTipoDocto}" &
                     $"    AND nrDocumento = '{Replace(parNrdocto, "'", "''")}'", 512, parDataBaseMovto, "ID", 0))
  End Function

  ''' <summary>
  ''' Clears only the link column to the attached file. Unlike the other writes, it returns
  ''' supExecutaSQL's result directly and does not throw on failure, so the caller must check the
  ''' Boolean.
  ''' </summary>
  Public Function ExcluirArquivoAnexado(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrSubEmpenho As Integer, parNSequencia As Integer, parTipoDocto As Integer, parNrdocto As String, parDataBaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.ExcluirArquivoAnexado
    Return supExecutaSQL(" UPDATE DOCUMENTO_LIQUIDACAO SET ID_ARQUIVO_ANEXADO = NULL" &
                     $"  WHERE cdUnidadeGestora = {parCdUg}" &
                     $"    AND dtAnoEmissao = {parAnoEmissao}" &
                     $"    AND nrEmpenho = '{Replace(parNrEmpenho, "'", "''")}'" &
                     $"    AND nrSequenciaSubempenho = {parNrSubEmpenho}" &
                     $"    AND nrSequencia = {parNSequencia}" &
                     $"    AND tpDocumento = {parTipoDocto}" &
                     $"    AND nrDocumento = '{Replace(parNrdocto, "'", "''")}'", 0, parDataBaseMovto)
  End Function

  ''' <summary>
  ''' Aligns the emission and due dates of every nota fiscal with the same supplier, number and
  ''' dsSerie to the values given. It selects the same rows as ExisteNFsMesmaNumeracao, but takes
  ''' the Movimento database from ParametrosSistema instead of from parameters.
  ''' </summary>
  Public Function AtualizaDataEmissaoVencimento(parDtEmissaoDocto As Date, parDtVencto As Date,
                                                parCdFornecedor As Integer, parNrdocto As Double, parDsSerie As String,
                                                parDatabaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.AtualizaDataEmissaoVencimento

    ' UPDATE ... FROM joins Movimento by unit and sequence to reach cdFornecedor. The date
    ' inequality limits the update to rows that actually differ. parNrdocto is a Double, so its
    ' default text form is written inside the quotes, for example 123 as '123'.
    If Not supExecutaSQL($"UPDATE DOCUMENTO_LIQUIDACAO 
                    SET dtEmissaoDocto = {parDtEmissaoDocto.ToSqlComDataHora}
                    , dtVencimento   = {parDtVencto.ToSqlComDataHora}
                    FROM {ParametrosSistema.PrefixoSQL}CPE{CInt(ParametrosSistema.Exercicio)}.dbo.Movimento Movimento 
                    WHERE DOCUMENTO_LIQUIDACAO.tpDocumento = {CInt(TipoDocumentoEnum.NotaFiscal)} 
                    AND Movimento.nrSequencia = DOCUMENTO_LIQUIDACAO.nrSequencia
                    AND Movimento.cdUnidadeGestora = DOCUMENTO_LIQUIDACAO.cdUnidadeGestora
                    AND Movimento.cdFornecedor = {parCdFornecedor}
                    AND DOCUMENTO_LIQUIDACAO.nrDocumento = '{parNrdocto}'
                    AND DOCUMENTO_LIQUIDACAO.dsSerie = '{Replace(parDsSerie, "'", "''")}'
                    AND (DOCUMENTO_LIQUIDACAO.dtEmissaoDocto <> {parDtEmissaoDocto.ToSqlComDataHora}
                    OR  DOCUMENTO_LIQUIDACAO.dtVencimento <> {parDtVencto.ToSqlComDataHora})", 128, parDatabaseMovto) Then
      Throw New DataException(glbMensagemErroODBC)
    End If
    Return True
  End Function

  ''' <summary>
  ''' Reports True when another sequence of the same empenho already holds an original of this
  ''' document type and number that its reversals have not fully cancelled. TOP 1 1 stops at the
  ''' first such row.
  ''' </summary>
  Public Function ExisteDocumentoCadastrado(parCdUg As Integer, parNrEmpenho As String, parAnoEmissao As Integer,
                                            parNSequencia As Integer, parTipoDocto As Integer,
                                            parNrdocto As String, parNumeroSerieNotaFiscal As Integer,
                                            parDatabaseMovto As DAODatabase) As Boolean Implements IDocumentoLiquidacaoDAO.ExisteDocumentoCadastrado
    Dim lstrComandoSQL As AutoStringBuilder = " SELECT TOP 1 1 "
    lstrComandoSQL &= "   FROM DOCUMENTO_LIQUIDACAO Liquidacao"
    lstrComandoSQL &= $"  WHERE cdUnidadeGestora = {Val(parCdUg)}"
    lstrComandoSQL &= "    AND Liquidacao.idestorno = 1"
    lstrComandoSQL &= $"    AND Liquidacao.tpDocumento = {parTipoDocto}"
    lstrComandoSQL &= $"    AND Liquidacao.dtAnoEmissao = {parAnoEmissao}"
    lstrComandoSQL &= $"    AND Liquidacao.nrEmpenho = '{Replace(parNrEmpenho, "'", "''")}'"
    lstrComandoSQL &= $"    AND Liquidacao.nrDocumento = '{Replace(parNrdocto, "'", "''")}'"
    ' Excluding the caller's own sequence lets a document be saved again under its own liquidation
    ' without being reported.
    lstrComandoSQL &= $"    AND Liquidacao.nrSequencia <> {Val(parNSequencia)}"
    ' Only PR also compares the series, converted with Val, so in other states the same number
    ' with a different series still counts.
    If ParametrosSistema.UFPrefeitura = "PR" Then
      lstrComandoSQL &= $" AND liquidacao.nrSerie = {Val(parNumeroSerieNotaFiscal)}"
    End If
    ' Reversals are linked through nrSequenciaSistema and the unit, and COALESCE gives 0 when none
    ' exist. Examples: an original of 1000 with reversals of 1000 does not count, one with
    ' reversals of 400 counts, and one with no reversals counts.
    lstrComandoSQL &= "    AND Liquidacao.vlDocumento <> COALESCE((SELECT Sum(vldocumento) AS vlDocumento"
    lstrComandoSQL &= "                                              FROM DOCUMENTO_LIQUIDACAO Estorno"
    lstrComandoSQL &= "                                             WHERE Liquidacao.nrSequencia = Estorno.nrSequenciaSistema"
    lstrComandoSQL &= "                                               AND Liquidacao.cdUnidadeGestora = Estorno.cdUnidadeGestora"
    lstrComandoSQL &= "                                               AND Estorno.idEstorno = 2), 0)"

    Return supExisteSQL(lstrComandoSQL, 0, parDatabaseMovto)
  End Function

  ''' <summary>
  ''' parListaUnidadeGestora is placed right after IN, so the caller must pass a parenthesised list
  ''' such as (1, 2, 5). A bare value makes the SQL invalid.
  ''' </summary>
  Public Function ObterPorUG(parListaUnidadeGestora As String, parDataBaseMovto As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of GARMETIX.Financeira.Dominio.DocumentoLiquidacao) Implements IDocumentoLiquidacaoDAO.ObterPorUG
    Dim pstrComandoSQL As AutoStringBuilder = "  SELECT *"
    pstrComandoSQL &= "   FROM DOCUMENTO_LIQUIDACAO"
    pstrComandoSQL &= $" WHERE cdUnidadeGestora IN {parListaUnidadeGestora}"
    Return supEnumeraSQL(Of DocumentoLiquidacao)(pstrComandoSQL, 512, parDataBaseMovto).ToList
  End Function


  ''' <summary>
  ''' Returns every row of one sequence of the empenho, across all sub-sequences and both idEstorno
  ''' values, in no defined order.
  ''' </summary>
  Public Function ObterPorMovimento(parCdUg As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parNrLiquidacao As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of GARMETIX.Financeira.Dominio.DocumentoLiquidacao) Implements IDocumentoLiquidacaoDAO.ObterPorMovimento
    Dim pstrComandoSQL As AutoStringBuilder = $"SELECT * FROM DOCUMENTO_LIQUIDACAO
                            WHERE cdUnidadeGestora = {parCdUg}
                            AND dtAnoEmissao = {parAnoEmissao}
                            AND nrEmpenho = {parNrEmpenho.ToSqlComString}"
    pstrComandoSQL &= $" AND nrSequencia = {Val(parNrLiquidacao)}"

    Return supEnumeraSQL(Of DocumentoLiquidacao)(pstrComandoSQL, 512, parDataBaseMovto).ToList
  End Function

  ''' <summary>
  ''' Obtém documentos por empenho para exibição de liquidações a estornar
  ''' </summary>
  ''' <param name="parCdUG">Codigo da unidadeGestora</param>
  ''' <param name="parAnoEmissao">Ano da emissão</param>
  ''' <param name="parNrEmpenho">Numero do Empenho</param>
  ''' <param name="parDataBaseMovto">Conexão com banco de dados</param>
  ''' <returns></returns>
  Public Function ObterPorEmpenho(parCdUG As Integer, parAnoEmissao As Integer, parNrEmpenho As String, parDataBaseMovto As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of GARMETIX.Financeira.Dominio.DocumentoLiquidacao) Implements IDocumentoLiquidacaoDAO.ObterPorEmpenho
    ' Returns every document of the empenho, with no filter on sub-sequence, sequence or
    ' idEstorno. Telling originals from reversals is left to the caller.
    Dim pstrComandoSQL As AutoStringBuilder = "  SELECT * FROM DOCUMENTO_LIQUIDACAO"
    pstrComandoSQL &= $" WHERE cdUnidadeGestora = {parCdUG}"
    pstrComandoSQL &= $"   AND dtAnoEmissao = {parAnoEmissao}"
    pstrComandoSQL &= $"   AND nrEmpenho = {parNrEmpenho.ToSqlComString}"

    Return supEnumeraSQL(Of DocumentoLiquidacao)(pstrComandoSQL, 512, parDataBaseMovto).ToList
  End Function

#End Region

End Class

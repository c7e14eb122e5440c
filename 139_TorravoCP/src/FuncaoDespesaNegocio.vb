' Maintains year-based validity periods for an expense function code and adjusts neighbouring
' periods so that stored ranges meet end to start. Every public method works through the one DAO
' held in glbFuncaoDespesaDAO. Single-period reads pass the DAO recordset through
' ConverteRecordSetParaDTO, which closes it and returns a DTO whose CD_FUNCAO of 0 means nothing
' was found. Insere and Deleta first look up the neighbouring period and rewrite it with Altera,
' and only then insert or delete the given one. An end year of 9999 marks the period that has no
' end.
Imports GARMETIX.Financeira.CP.Dominio

''' -----------------------------------------------------------------------------
''' Namespace:  Torravo.CP
''' Classe:     FuncaoDespesaNegocio
'''<summary>
''' Classe de negocio para "Função Despesa"
'''</summary>
''' -----------------------------------------------------------------------------
Public Class FuncaoDespesaNegocio
   ''' <summary>
   ''' Created in the constructor and shared by every read and write in this class.
   ''' </summary>
   Dim glbFuncaoDespesaDAO As FuncaoDespesaDAO
#Region "Constantes"
   ''' <summary>
   ''' End year stored for an open-ended period; Insere compares against it to tell the last period
   ''' from one that already has a successor.
   ''' </summary>
   Const cntMaxAnoVigencia As Integer = 9999
#End Region
#Region "Construtores"
   Public Sub New()
      MyBase.New()
      glbFuncaoDespesaDAO = New FuncaoDespesaDAO
   End Sub
#End Region

#Region "Métodos privados"
   ''' <summary>
   ''' Takes whatever row the DAO's code-only Busca yields first. Insere calls it only when no
   ''' period covers the new start year, and uses just the row's start year and whether CD_FUNCAO is
   ''' nonzero.
   ''' </summary>
   Private Function BuscaPrimeiraVigencia(ByVal parCdFUncao As Integer) As FuncaoDespesaDTO
      Return ConverteRecordSetParaDTO(glbFuncaoDespesaDAO.Busca(parCdFUncao))
   End Function
   ''' <summary>
   ''' Reads the stored end year of the period keyed by code and start year; if no such row exists,
   ''' the empty DTO's end year comes back.
   ''' </summary>
   Private Function BuscaFimVigencia(ByVal parCdFUncao As Integer, _
      ByVal parAnoInicioVigencia As Integer) As Integer
      Return BuscaRegistro(parCdFUncao, parAnoInicioVigencia).ANO_FIM_VIGENCIA
   End Function
   ''' -----------------------------------------------------------------------------
   ''' Método:   ConverteRecordSetParaDTO
   ''' <summary>
   ''' Converte um objeto <see cref="VBLibrary.DAORecordset">DAORecordset</see> para
   ''' um ojeto <see cref="FuncaoDespesaDTO">FuncaoDespesaDTO</see>
   ''' </summary>
   ''' <param name="parRecordSet">DAORecordset que será convertido para
   ''' FuncaoDespesaDTO</param>
   ''' <returns>Um ojeto <see cref="FuncaoDespesaDTO">FuncaoDespesaDTO</see> preenchido
   ''' com os valores do parRecordSet ou uma nova instância vazia caso o recordset não
   ''' tenha dados</returns>
   ''' -----------------------------------------------------------------------------
   Private Function ConverteRecordSetParaDTO(ByVal parRecordSet As VBLibrary.DAORecordset) As FuncaoDespesaDTO
      Dim objFuncaoDespesaDTO As New FuncaoDespesaDTO
      ' On EOF the fields keep the new DTO's defaults, and callers test CD_FUNCAO = 0 to detect a
      ' miss.
      If parRecordSet.EOF = False Then
         objFuncaoDespesaDTO.CD_FUNCAO = CType(parRecordSet("CD_FUNCAO").Value, Integer)
         objFuncaoDespesaDTO.DS_FUNCAO = CType(parRecordSet("DS_FUNCAO").Value, String)
         objFuncaoDespesaDTO.DT_ANO_CRIACAO = CType(parRecordSet("DT_ANO_CRIACAO").Value, Integer)
         objFuncaoDespesaDTO.DT_MES_CRIACAO = CType(parRecordSet("DT_MES_CRIACAO").Value, Integer)
         objFuncaoDespesaDTO.ANO_INICIO_VIGENCIA = CType(parRecordSet("ANO_INICIO_VIGENCIA").Value, Integer)
         objFuncaoDespesaDTO.ANO_FIM_VIGENCIA = CType(parRecordSet("ANO_FIM_VIGENCIA").Value, Integer)
         objFuncaoDespesaDTO.ID_SITUACAO = CType(parRecordSet("ID_SITUACAO").Value, Integer)
      End If
      ' Closed in both branches, so a recordset handed to this method cannot be read again by its
      ' caller.
      parRecordSet.Close()
      Return objFuncaoDespesaDTO
   End Function
#End Region

#Region "Métodos públicos"
   ''' <summary>
   ''' Overwrites the caller's ANO_FIM_VIGENCIA in every branch. Example: with a stored 2010-9999
   ''' and a new start of 2015, the old row becomes 2010-2014 and the new one 2015-9999. With a
   ''' stored 2010-2020, the new row takes 2015-2020 and the old one becomes 2010-2014.
   ''' </summary>
   Public Sub Insere(ByVal parFuncaoDespesa As FuncaoDespesaDTO)
      Dim objFuncaoDespesaDTODataAnt As FuncaoDespesaDTO
      objFuncaoDespesaDTODataAnt = BuscaVigente(parFuncaoDespesa.CD_FUNCAO, _
                                                parFuncaoDespesa.ANO_INICIO_VIGENCIA)
      ' No period is in force at the new start year: either the code has no rows, or the start
      ' year lies outside every stored range.
      If objFuncaoDespesaDTODataAnt.CD_FUNCAO = 0 Then
         objFuncaoDespesaDTODataAnt = BuscaPrimeiraVigencia(parFuncaoDespesa.CD_FUNCAO)
         If objFuncaoDespesaDTODataAnt.CD_FUNCAO = 0 Then
            ' First period for this code, so it stays open-ended.
            parFuncaoDespesa.ANO_FIM_VIGENCIA = cntMaxAnoVigencia
         Else
            ' New period is placed before an existing one. Example: an existing row starts in 2010
            ' and the new start is 2005, so the new row ends in 2009.
            parFuncaoDespesa.ANO_FIM_VIGENCIA = objFuncaoDespesaDTODataAnt.ANO_INICIO_VIGENCIA - 1
         End If
      Else
         If objFuncaoDespesaDTODataAnt.ANO_FIM_VIGENCIA = cntMaxAnoVigencia Then
            objFuncaoDespesaDTODataAnt.ANO_FIM_VIGENCIA = parFuncaoDespesa.ANO_INICIO_VIGENCIA - 1
            parFuncaoDespesa.ANO_FIM_VIGENCIA = cntMaxAnoVigencia
         Else
            parFuncaoDespesa.ANO_FIM_VIGENCIA = objFuncaoDespesaDTODataAnt.ANO_FIM_VIGENCIA
            objFuncaoDespesaDTODataAnt.ANO_FIM_VIGENCIA = parFuncaoDespesa.ANO_INICIO_VIGENCIA - 1
         End If
         ' The previous period is shortened before the new row is stored, so the two ranges meet
         ' at the new start year.
         glbFuncaoDespesaDAO.Altera(objFuncaoDespesaDTODataAnt)
      End If
      glbFuncaoDespesaDAO.Insere(parFuncaoDespesa)
   End Sub
   ''' <summary>
   ''' Creation year, creation month and end year are reloaded from the stored row keyed by code and
   ''' start year, so an edit cannot move period boundaries. If no row matches, those fields take
   ''' the empty DTO's values.
   ''' </summary>
   Public Sub Altera(ByVal parFuncaoDespesa As FuncaoDespesaDTO)
      Dim objFuncaoDespesaDTODataAnterior As FuncaoDespesaDTO
      objFuncaoDespesaDTODataAnterior = BuscaRegistro(parFuncaoDespesa.CD_FUNCAO, _
                                                      parFuncaoDespesa.ANO_INICIO_VIGENCIA)
      parFuncaoDespesa.DT_ANO_CRIACAO = objFuncaoDespesaDTODataAnterior.DT_ANO_CRIACAO
      parFuncaoDespesa.DT_MES_CRIACAO = objFuncaoDespesaDTODataAnterior.DT_MES_CRIACAO
      parFuncaoDespesa.ANO_FIM_VIGENCIA = _
            objFuncaoDespesaDTODataAnterior.ANO_FIM_VIGENCIA
      glbFuncaoDespesaDAO.Altera(parFuncaoDespesa)
   End Sub
   Public Sub Deleta(ByVal parFuncaoDespesa As FuncaoDespesaDTO)
      Dim objFuncaoDespesaDTODataAnterior As FuncaoDespesaDTO
      ' Looks up the period in force in the year before the deleted one starts, which is its
      ' predecessor.
      objFuncaoDespesaDTODataAnterior = BuscaVigente(parFuncaoDespesa.CD_FUNCAO, _
                                                     parFuncaoDespesa.ANO_INICIO_VIGENCIA - 1)
      If objFuncaoDespesaDTODataAnterior.CD_FUNCAO <> 0 Then
         ' The predecessor absorbs the deleted range. Example: with 2010-2014 and 2015-9999,
         ' deleting 2015 turns the first row into 2010-9999. This read must come before the DAO
         ' delete, because it reads the row being removed.
         objFuncaoDespesaDTODataAnterior.ANO_FIM_VIGENCIA = _
            BuscaFimVigencia(parFuncaoDespesa.CD_FUNCAO, parFuncaoDespesa.ANO_INICIO_VIGENCIA)
         glbFuncaoDespesaDAO.Altera(objFuncaoDespesaDTODataAnterior)
      End If
      glbFuncaoDespesaDAO.Deleta(parFuncaoDespesa)
   End Sub
   '' ----------------------------------------------------------------------------------------------------
   '' DESCRIÇÃO:
   '' Retorna todas as vigências de uma determinada Função de Despesa
   '' ----------------------------------------------------------------------------------------------------
   Public Function BuscaVigencias(ByVal parCdFUncao As Integer) As VBLibrary.DAORecordset
      ' The recordset is returned unconverted and still open, so the caller reads and closes it.
      Return glbFuncaoDespesaDAO.Busca(parCdFUncao)
   End Function
   '' ----------------------------------------------------------------------------------------------------
   '' DESCRIÇÃO:
   '' Retorna uma vigência específica do Função de Despesa
   '' ----------------------------------------------------------------------------------------------------
   Public Function BuscaRegistro(ByVal parCdFUncao As Integer, _
      ByVal parAnoInicioVigencia As Integer) As FuncaoDespesaDTO
      Return ConverteRecordSetParaDTO(glbFuncaoDespesaDAO.Busca(parCdFUncao, parAnoInicioVigencia))
   End Function
   '' ----------------------------------------------------------------------------------------------------
   '' DESCRIÇÃO:
   '' Retorna uma vigência vigente de um Função de Despesa
   '' ----------------------------------------------------------------------------------------------------
   Public Function BuscaVigente(ByVal parCdFUncao As Integer, _
      ByVal parAnoVigencia As Integer) As FuncaoDespesaDTO
      ' Returns the period whose range contains parAnoVigencia, as the DAO's BuscaVigente selects
      ' it, or an empty DTO.
      Return ConverteRecordSetParaDTO(glbFuncaoDespesaDAO.BuscaVigente(parCdFUncao, parAnoVigencia))
   End Function
   '' ----------------------------------------------------------------------------------------------------
   '' DESCRIÇÃO:
   '' Verifica se o Função de Despesa esta ativo em uma determinada data
   '' ----------------------------------------------------------------------------------------------------
   Public Function FuncaoAtiva(ByVal parCdFUncao As Integer, _
      ByVal parAnoVigencia As Integer) As Boolean
      Dim objDAORecordset As VBLibrary.DAORecordset
      Dim objFuncaoDespesaDTO As FuncaoDespesaDTO
      objDAORecordset = glbFuncaoDespesaDAO.BuscaVigente(parCdFUncao, parAnoVigencia)
      objFuncaoDespesaDTO = ConverteRecordSetParaDTO(objDAORecordset)
      ' Gives True only when a period covers the year and its ID_SITUACAO is 0; a missing period
      ' or any other status gives False.
      If objFuncaoDespesaDTO.CD_FUNCAO <> 0 Then
         If objFuncaoDespesaDTO.ID_SITUACAO = 0 Then
            Return True
         End If
      End If
      Return False
   End Function
#End Region
End Class

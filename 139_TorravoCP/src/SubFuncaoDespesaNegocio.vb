' Keeps year-based validity periods for an expense subfunction code, rewriting the neighbouring
' period whenever one is added or removed so that ranges stay joined. All data access goes through
' the single DAO in glbSubFuncaoDespesaDAO. Single-period lookups turn the DAO recordset into a
' DTO with ConverteRecordSetParaDTO, which closes the recordset, and a CD_SUBFUNCAO of 0 signals
' that no row matched. Insere and Deleta update the adjacent period with Altera before inserting
' or deleting the target row. Altera itself never changes period boundaries. An end year of 9999
' stands for an open-ended period.
Imports GARMETIX.Financeira.CP.Dominio

''' -----------------------------------------------------------------------------
''' Namespace:  Torravo.CP
''' Classe:     SubFuncaoDespesaNegocio
'''<summary>
''' Classe de negocio para "SubFunção Despesa"
'''</summary>
''' -----------------------------------------------------------------------------
Public Class SubFuncaoDespesaNegocio
   ''' <summary>
   ''' One DAO instance per business object, built in the constructor and used by every method
   ''' below.
   ''' </summary>
   Dim glbSubFuncaoDespesaDAO As SubFuncaoDespesaDAO
#Region "Constantes"
   ''' <summary>
   ''' Marks an open-ended period; Insere checks it to decide whether the covering period is the
   ''' last one.
   ''' </summary>
   Const cntMaxAnoVigencia As Integer = 9999
#End Region
#Region "Construtores"
   Public Sub New()
      MyBase.New()
      glbSubFuncaoDespesaDAO = New SubFuncaoDespesaDAO
   End Sub
#End Region
#Region "Métodos privados"
   ''' <summary>
   ''' Uses the first row of the DAO's code-only Busca. Insere reads only that row's start year and
   ''' whether a row came back at all.
   ''' </summary>
   Private Function BuscaPrimeiraVigencia(ByVal parCdSubFuncao As Integer) _
   As SubFuncaoDespesaDTO
      Return ConverteRecordSetParaDTO(glbSubFuncaoDespesaDAO.Busca(parCdSubFuncao))
   End Function
   ''' <summary>
   ''' End year of the stored period starting in parAnoInicioVigencia; Deleta uses it to extend the
   ''' predecessor.
   ''' </summary>
   Private Function BuscaFimVigencia(ByVal parCdSubFuncao As Integer, _
      ByVal parAnoInicioVigencia As Integer) As Integer
      Return BuscaRegistro(parCdSubFuncao, parAnoInicioVigencia).ANO_FIM_VIGENCIA
   End Function
   ''' -----------------------------------------------------------------------------
   ''' Método:   ConverteRecordSetParaDTO
   ''' <summary>
   ''' Converte um objeto <see cref="VBLibrary.DAORecordset">DAORecordset</see> para
   ''' um ojeto <see cref="SubFuncaoDespesaDTO">SubFuncaoDespesaDTO</see>
   ''' </summary>
   ''' <param name="parRecordSet">DAORecordset que será convertido para
   ''' SubFuncaoDespesaDTO</param>
   ''' <returns>Um ojeto <see cref="SubFuncaoDespesaDTO">SubFuncaoDespesaDTO</see> preenchido
   ''' com os valores do parRecordSet ou uma nova instância vazia caso o recordset não
   ''' tenha dados</returns>
   ''' -----------------------------------------------------------------------------
   Private Function ConverteRecordSetParaDTO(ByVal parRecordSet As VBLibrary.DAORecordset) As SubFuncaoDespesaDTO
      Dim objSubFuncaoDespesaDTO As New SubFuncaoDespesaDTO
      ' When the recordset is at EOF, the DTO is returned untouched, and callers read CD_SUBFUNCAO
      ' = 0 as not found.
      If parRecordSet.EOF = False Then
         objSubFuncaoDespesaDTO.CD_SUBFUNCAO = CType(parRecordSet("CD_SUBFUNCAO").Value, Integer)
         objSubFuncaoDespesaDTO.DS_SUBFUNCAO = CType(parRecordSet("DS_SUBFUNCAO").Value, String)
         objSubFuncaoDespesaDTO.DT_ANO_CRIACAO = CType(parRecordSet("DT_ANO_CRIACAO").Value, Integer)
         objSubFuncaoDespesaDTO.DT_MES_CRIACAO = CType(parRecordSet("DT_MES_CRIACAO").Value, Integer)
         objSubFuncaoDespesaDTO.ANO_INICIO_VIGENCIA = CType(parRecordSet("ANO_INICIO_VIGENCIA").Value, Integer)
         objSubFuncaoDespesaDTO.ANO_FIM_VIGENCIA = CType(parRecordSet("ANO_FIM_VIGENCIA").Value, Integer)
         objSubFuncaoDespesaDTO.ID_SITUACAO = CType(parRecordSet("ID_SITUACAO").Value, Integer)
      End If
      ' The recordset is closed whether or not a row was read, so it must not be reused after this
      ' call.
      parRecordSet.Close()
      Return objSubFuncaoDespesaDTO
   End Function
#End Region

#Region "Métodos públicos"
   ''' <summary>
   ''' Sets the new period's end year in every branch and may shorten one stored period. Example:
   ''' with a stored 2020-9999 and a new start of 2023, the stored row becomes 2020-2022 and the new
   ''' one 2023-9999.
   ''' </summary>
   Public Sub Insere(ByVal parSubFuncaoDespesa As SubFuncaoDespesaDTO)
      Dim objSubFuncaoDespesaDTODataAnt As SubFuncaoDespesaDTO
      objSubFuncaoDespesaDTODataAnt = BuscaVigente(parSubFuncaoDespesa.CD_SUBFUNCAO, _
                                                   parSubFuncaoDespesa.ANO_INICIO_VIGENCIA)
      ' Nothing covers the new start year, so either the code has no rows or the new period comes
      ' before or outside the stored ones.
      If objSubFuncaoDespesaDTODataAnt.CD_SUBFUNCAO = 0 Then
         objSubFuncaoDespesaDTODataAnt = BuscaPrimeiraVigencia(parSubFuncaoDespesa.CD_SUBFUNCAO)
         If objSubFuncaoDespesaDTODataAnt.CD_SUBFUNCAO = 0 Then
            ' With no rows at all for the code, the new period is left open-ended.
            parSubFuncaoDespesa.ANO_FIM_VIGENCIA = cntMaxAnoVigencia
         Else
            ' Ends just before the stored period begins. Example: the stored row starts in 2020
            ' and the new start is 2018, so the new row ends in 2019.
            parSubFuncaoDespesa.ANO_FIM_VIGENCIA = objSubFuncaoDespesaDTODataAnt.ANO_INICIO_VIGENCIA - 1
         End If
      Else
         If objSubFuncaoDespesaDTODataAnt.ANO_FIM_VIGENCIA = cntMaxAnoVigencia Then
            objSubFuncaoDespesaDTODataAnt.ANO_FIM_VIGENCIA = parSubFuncaoDespesa.ANO_INICIO_VIGENCIA - 1
            parSubFuncaoDespesa.ANO_FIM_VIGENCIA = cntMaxAnoVigencia
         Else
            ' The covering period already has a successor, so the new one inherits its end.
            ' Example: with a stored 2020-2025 and a new start of 2023, the new row is 2023-2025
            ' and the old one becomes 2020-2022.
            parSubFuncaoDespesa.ANO_FIM_VIGENCIA = objSubFuncaoDespesaDTODataAnt.ANO_FIM_VIGENCIA
            objSubFuncaoDespesaDTODataAnt.ANO_FIM_VIGENCIA = parSubFuncaoDespesa.ANO_INICIO_VIGENCIA - 1
         End If
         ' Written before the insert so the shortened range and the new range meet at the new
         ' start year.
         glbSubFuncaoDespesaDAO.Altera(objSubFuncaoDespesaDTODataAnt)
      End If
      glbSubFuncaoDespesaDAO.Insere(parSubFuncaoDespesa)
   End Sub
   ''' <summary>
   ''' Only the fields not reloaded here reach the DAO as the caller set them. Creation year,
   ''' creation month and end year come from the stored row keyed by code and start year. If that
   ''' row is missing, they take the empty DTO's values.
   ''' </summary>
   Public Sub Altera(ByVal parSubFuncaoDespesa As SubFuncaoDespesaDTO)
      Dim objSubFuncaoDespesaDTODataAnterior As SubFuncaoDespesaDTO
      objSubFuncaoDespesaDTODataAnterior = BuscaRegistro(parSubFuncaoDespesa.CD_SUBFUNCAO, _
                                                         parSubFuncaoDespesa.ANO_INICIO_VIGENCIA)
      parSubFuncaoDespesa.DT_ANO_CRIACAO = objSubFuncaoDespesaDTODataAnterior.DT_ANO_CRIACAO
      parSubFuncaoDespesa.DT_MES_CRIACAO = objSubFuncaoDespesaDTODataAnterior.DT_MES_CRIACAO
      parSubFuncaoDespesa.ANO_FIM_VIGENCIA = _
            objSubFuncaoDespesaDTODataAnterior.ANO_FIM_VIGENCIA
      glbSubFuncaoDespesaDAO.Altera(parSubFuncaoDespesa)
   End Sub
   Public Sub Deleta(ByVal parSubFuncaoDespesa As SubFuncaoDespesaDTO)
      Dim objSubFuncaoDespesaDTODataAnterior As SubFuncaoDespesaDTO
      ' Finds the period in force in the year before the deleted one starts.
      objSubFuncaoDespesaDTODataAnterior = BuscaVigente(parSubFuncaoDespesa.CD_SUBFUNCAO, _
                                                        parSubFuncaoDespesa.ANO_INICIO_VIGENCIA - 1)
      If objSubFuncaoDespesaDTODataAnterior.CD_SUBFUNCAO <> 0 Then
         ' Example: with 2020-2022 and 2023-2030, deleting 2023 makes the first row 2020-2030. The
         ' end year must be read before the DAO delete removes that row.
         objSubFuncaoDespesaDTODataAnterior.ANO_FIM_VIGENCIA = _
            BuscaFimVigencia(parSubFuncaoDespesa.CD_SUBFUNCAO, parSubFuncaoDespesa.ANO_INICIO_VIGENCIA)
         glbSubFuncaoDespesaDAO.Altera(objSubFuncaoDespesaDTODataAnterior)
      End If
      glbSubFuncaoDespesaDAO.Deleta(parSubFuncaoDespesa)
   End Sub
   '' ----------------------------------------------------------------------------------------------------
   '' DESCRIÇÃO:
   '' Retorna todas as vigências de uma determinada SubFunção de Despesa
   '' ----------------------------------------------------------------------------------------------------
   Public Function BuscaVigencias(ByVal parCdSubFuncao As Integer) As VBLibrary.DAORecordset
      ' Returns the open recordset of all periods for the code without converting or closing it;
      ' the caller owns it.
      Return glbSubFuncaoDespesaDAO.Busca(parCdSubFuncao)
   End Function
   '' ----------------------------------------------------------------------------------------------------
   '' DESCRIÇÃO:
   '' Retorna uma vigência específica da SubFunção de Despesa
   '' ----------------------------------------------------------------------------------------------------
   Public Function BuscaRegistro(ByVal parCdSubFuncao As Integer, _
      ByVal parAnoInicioVigencia As Integer) As SubFuncaoDespesaDTO
      Return ConverteRecordSetParaDTO(glbSubFuncaoDespesaDAO.Busca(parCdSubFuncao, _
                                      parAnoInicioVigencia))
   End Function
   '' ----------------------------------------------------------------------------------------------------
   '' DESCRIÇÃO:
   '' Retorna uma vigência vigente de um SubFunção de Despesa
   '' ----------------------------------------------------------------------------------------------------
   Public Function BuscaVigente(ByVal parCdSubFuncao As Integer, _
      ByVal parAnoVigencia As Integer) As SubFuncaoDespesaDTO
      ' Returns the period covering parAnoVigencia according to the DAO's BuscaVigente, or an
      ' empty DTO when none does.
      Return ConverteRecordSetParaDTO(glbSubFuncaoDespesaDAO.BuscaVigente(parCdSubFuncao, _
                                      parAnoVigencia))
   End Function
   '' ----------------------------------------------------------------------------------------------------
   '' DESCRIÇÃO:
   '' Verifica se o SubFunção de Despesa esta ativo em uma determinada data
   '' ----------------------------------------------------------------------------------------------------
   Public Function FuncaoAtiva(ByVal parCdSubFuncao As Integer, _
      ByVal parAnoVigencia As Integer) As Boolean
      Dim objDAORecordset As VBLibrary.DAORecordset
      Dim objFuncaoDespesaDTO As SubFuncaoDespesaDTO
      objDAORecordset = glbSubFuncaoDespesaDAO.BuscaVigente(parCdSubFuncao, _
                                                            parAnoVigencia)
      objFuncaoDespesaDTO = ConverteRecordSetParaDTO(objDAORecordset)
      ' Returns True only when a covering period exists and its ID_SITUACAO is 0; every other case
      ' falls through to False.
      If objFuncaoDespesaDTO.CD_SUBFUNCAO <> 0 Then
         If objFuncaoDespesaDTO.ID_SITUACAO = 0 Then
            Return True
         End If
      End If
      Return False
   End Function
#End Region
End Class

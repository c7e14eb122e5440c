' Persists the field layout of printed forms in PPAConfiguracaoFormulario. Rows are keyed by
' management unit, validity date and form ID, and each row places one field by line and column.
' Criterio holds that three-part filter, and each method that uses it passes UnidadeGestora,
' DataVigencia.Date and IdFormularioGerador in that order. There is no update: rows are only added
' one at a time or removed by key.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Grava e lê a configuração dos formulários impressos (tabela PPAConfiguracaoFormulario do banco
''' PPA): os campos de cada formulário de uma unidade gestora numa vigência.
''' </summary>
Public Class ConfiguracaoFormularioDao
    Implements IConfiguracaoFormularioDao

    ''' <summary>
    ''' The placeholder order is fixed by this text, so every caller binds unit, date and form in
    ''' exactly that order.
    ''' </summary>
    Private Const Criterio As String = " WHERE cdUnidadeGestora = ? AND dtVigencia = ? AND idFormularioGerador = ?"

    ''' <summary>
    ''' Nothing is held open; it only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>A consulta das vigências já configuradas da unidade gestora, da mais nova à mais velha.</summary>
    Public Function ObterSQLVigencia(parUnidadeGestora As String) As String Implements IConfiguracaoFormularioDao.ObterSQLVigencia
        ' The unit goes into the SQL text as a number, not as a parameter. CInt turns "007" into
        ' 7, giving "cdUnidadeGestora = 7", and it throws on text that is not numeric.
        Return "SELECT DISTINCT dtVigencia FROM PPAConfiguracaoFormulario" &
               " WHERE cdUnidadeGestora = " & CInt(parUnidadeGestora) &
               " ORDER BY dtVigencia DESC"
    End Function

    ''' <summary>Os formulários configurados para a unidade gestora na vigência.</summary>
    Public Function ObterIdsFormularios(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As List(Of FormularioDTO) Implements IConfiguracaoFormularioDao.ObterIdsFormularios
        ' DISTINCT gives one FormularioDTO per form in the unit and validity. The date is cut to
        ' its day, matching how Adicionar stores it.
        Return supEnumeraSQLParametros(Of FormularioDTO)("SELECT DISTINCT idFormularioGerador FROM PPAConfiguracaoFormulario" &
                                                         " WHERE cdUnidadeGestora = ? AND dtVigencia = ? ORDER BY idFormularioGerador",
                                                         parDataBasePPA, parParametros.UnidadeGestora, parParametros.DataVigencia.Date).ToList
    End Function

    ''' <summary>Os campos do formulário da unidade gestora na vigência.</summary>
    Public Function ObterConfiguracaoFormulario(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As List(Of ConfiguracaoFormulario) Implements IConfiguracaoFormularioDao.ObterConfiguracaoFormulario
        ' Ordering by line and then column returns the fields in print position, top to bottom and
        ' left to right.
        Return supEnumeraSQLParametros(Of ConfiguracaoFormulario)("SELECT * FROM PPAConfiguracaoFormulario" & Criterio & " ORDER BY nrLinhaCampoGerador, nrColunaCampoGerador",
                                                                  parDataBasePPA, parParametros.UnidadeGestora, parParametros.DataVigencia.Date, parParametros.IdFormularioGerador).ToList
    End Function

    Public Function ExisteConfiguracaoFormularioCadastrada(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As Boolean Implements IConfiguracaoFormularioDao.ExisteConfiguracaoFormularioCadastrada
        ' True as soon as one field row exists for the key, and zero rows give False.
        Return supValorSQLParametros("SELECT COUNT(*) FROM PPAConfiguracaoFormulario" & Criterio,
                                     parDataBasePPA, parParametros.UnidadeGestora, parParametros.DataVigencia.Date, parParametros.IdFormularioGerador) > 0
    End Function

    Public Function Adicionar(parConfiguracaoFormulario As ConfiguracaoFormulario, parDataBasePPA As DAODatabase) As Boolean Implements IConfiguracaoFormularioDao.Adicionar
        With parConfiguracaoFormulario
            ' The fifteen values follow the column list one to one. DataVigencia is stored without
            ' its time so that the later lookups on DataVigencia.Date find it.
            Return supExecutaSQLParametros("INSERT INTO PPAConfiguracaoFormulario (idFormularioGerador, nrLinhaCampoGerador, nrColunaCampoGerador," &
                                           " cdCampoGerador, nrViaCampoGerador, idCampoGerador, nrTamanhoCampo, nrDecimaisCampo, idMascaraCampo," &
                                           " cdUnidadeGestora, dtVigencia, dsConstante, idNegrito, idSituacao, ALINHAMENTO)" &
                                           " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                                           parDataBasePPA, .IdFormularioGerador, .NrLinhaCampoGerador, .NrColunaCampoGerador,
                                           .CdCampoGerador, .NrViaCampoGerador, .IdCampoGerador, .NrTamanhoCampo, .NrDecimaisCampo, .IdMascaraCampo,
                                           .UnidadeGestora, .DataVigencia.Date, .DsConstante, .IdNegrito, .IdSituacao, .Alinhamento)
        End With
    End Function

    Public Function Excluir(parParametros As ParametrosFormularioDTO, parDataBasePPA As DAODatabase) As Boolean Implements IConfiguracaoFormularioDao.Excluir
        ' Removes every field of the form for that unit and validity in one statement.
        Return supExecutaSQLParametros("DELETE FROM PPAConfiguracaoFormulario" & Criterio,
                                       parDataBasePPA, parParametros.UnidadeGestora, parParametros.DataVigencia.Date, parParametros.IdFormularioGerador)
    End Function

End Class

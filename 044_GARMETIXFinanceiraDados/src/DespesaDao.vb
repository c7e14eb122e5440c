' Reads despesa data for an unidade gestora from database views, where a despesa is picked by the
' pair of unit code and despesa code. Queries are built with AutoStringBuilder, converted with
' CStr and run through supEnumeraSQL, supValorSQL or supExecutaSQL on the movement database the
' caller supplies. No state is kept between calls.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary

Public Class DespesaDao
    Implements IDespesaDao

    ''' <summary>
    ''' Filters on both the unit and the despesa code, then returns the first mapped row from
    ''' DATAVIEW_DESPESA_DESPESASECUNDARIA, or the default when none matches.
    ''' </summary>
    Public Function ObterPorCodigo(parcdUnidadeGestora As Short, parcdDespesa As Integer, parDataBaseMovto As DAODatabase) As Despesa Implements IDespesaDao.ObterPorCodigo

        Dim sqlConsulta As New AutoStringBuilder
        sqlConsulta &= "SELECT cdDespesa, cdUnidadeGestora, cdOrgao, cdUnidade, cdDepartamento, idTipoDotacao, cdFonteRecurso, cdAplicacao, "
        sqlConsulta &= "  cdNaturezaDespesa, dsNaturezaDespesa, cdProgramaTrabalho, idIncorporacaoPatrimonial, CD_COMPLEMENTO, cdFuncao, cdPrograma, cdSubPrograma, cdDestino, "
        sqlConsulta &= "   cdProjetoAtividade, cdSubProjetoSubAtividade "
        sqlConsulta &= " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa"
        sqlConsulta &= " WHERE Despesa.cdDespesa = " & parcdDespesa
        sqlConsulta &= "   AND Despesa.cdUnidadeGestora = " & parcdUnidadeGestora

        Return supEnumeraSQL(Of Despesa)(CStr(sqlConsulta), 512, parDataBaseMovto).FirstOrDefault

    End Function

    ''' <summary>
    ''' Returns the rows whose cdDespesaPrincipal equals the given despesa's code within the same
    ''' unit; e.g. despesa 120 of unit 1 yields every unit-1 row that points at 120, and no match
    ''' gives an empty list.
    ''' </summary>
    Public Function ObterListaDespesasDesdobradas(parDespesa As Despesa, parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of Despesa) Implements IDespesaDao.ObterListaDespesasDesdobradas

        Dim sqlConsulta As New AutoStringBuilder
        sqlConsulta &= "SELECT cdDespesa, cdUnidadeGestora, cdOrgao, cdUnidade, cdDepartamento, idTipoDotacao, cdFonteRecurso, cdAplicacao, "
        sqlConsulta &= "  cdNaturezaDespesa, dsNaturezaDespesa, cdProgramaTrabalho, idIncorporacaoPatrimonial, CD_COMPLEMENTO, cdFuncao, cdPrograma, cdSubPrograma, cdDestino, "
        sqlConsulta &= "   cdProjetoAtividade, cdSubProjetoSubAtividade "
        sqlConsulta &= " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA Despesa"
        sqlConsulta &= " WHERE Despesa.cdUnidadeGestora = " & parDespesa.CodigoUnidadeGestora
        sqlConsulta &= "   AND Despesa.cdDespesaPrincipal = " & parDespesa.CodigoDespesa

        Return supEnumeraSQL(Of Despesa)(CStr(sqlConsulta), 512, parDataBaseMovto).ToList

    End Function

    ''' <summary>
    ''' Reads idTipoDotacao from DATAVIEW_DESPESA, with 0 passed to supValorSQL as the fallback.
    ''' </summary>
    Public Function ObterTipoDotacao(cdDespesa As Integer, cdUnidadeGestora As Integer, db As DAODatabase) As Integer Implements IDespesaDao.ObterTipoDotacao
        Dim retorno As Integer

        Dim sql As New AutoStringBuilder
        sql &= "SELECT idTipoDotacao FROM DATAVIEW_DESPESA"
        sql &= " WHERE cdUnidadeGestora = " & cdUnidadeGestora
        sql &= " AND cdDespesa = " & cdDespesa

        retorno = CInt(supValorSQL(CStr(sql), 512, db, "idTipoDotacao", 0))

        Return retorno
    End Function

    ''' <summary>
    ''' Runs the same lookup as ObterTipoDotacao, but against DATAVIEW_DESPESA_DESPESASECUNDARIA,
    ''' which is the view ObterPorCodigo also reads.
    ''' </summary>
    Public Function ObterTipoDotacaoFromDataViewSecundaria(cdDespesa As Integer, cdUnidadeGestora As Integer, db As DAODatabase) As Integer Implements IDespesaDao.ObterTipoDotacaoFromDataViewSecundaria
        Dim retorno As Integer

        Dim sql As New AutoStringBuilder
        sql &= "SELECT idTipoDotacao FROM DATAVIEW_DESPESA_DESPESASECUNDARIA"
        sql &= " WHERE cdUnidadeGestora = " & cdUnidadeGestora
        sql &= " AND cdDespesa = " & cdDespesa

        retorno = CInt(supValorSQL(CStr(sql), 512, db, "idTipoDotacao", 0))

        Return retorno
    End Function

    ''' <summary>
    ''' Builds a select on DespesaSecundaria by code and unit and returns the Boolean from
    ''' supExecutaSQL, called here with 0 where the other methods pass 512.
    ''' </summary>
    Public Function ExisteDespesaSecundaria(cdDespesaSecundaria As Integer, unidadeGestora As Short, db As DAODatabase) As Boolean Implements IDespesaDao.ExisteDespesaSecundaria
        Dim sql As New AutoStringBuilder
        sql = "Select cdDespesaSecundaria From DespesaSecundaria Where cdDespesaSecundaria = " & cdDespesaSecundaria
        sql &= " AND cdUnidadeGestora = " & unidadeGestora

        Return supExecutaSQL(sql.ToString, 0, db)
    End Function

    Public Sub Dispose() Implements IDespesaDao.Dispose
        ' No resources are held, so disposing only suppresses finalization.
        GC.SuppressFinalize(Me)
    End Sub

End Class

' Adds, reads, updates and deletes the extra address (street, district, city, CEP, UF) kept in
' PPALocalExtra. Each record is identified by the pair of unit and supplier codes, which serves as
' the key for every read, delete and update. Each method builds its SQL text from the arguments
' and runs it on the DAODatabase passed in. A failed execution throws DataException carrying
' glbMensagemErroODBC, so whenever a Boolean method returns, the result is True.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports GARMETIX.Financeira.Utils
Imports VBLibrary


Public Class LocalExtraDAO : Implements ILocalExtraDAO
#Region "Interface ILocalExtraDAO"

    ''' <summary>
    ''' Gravar dados que estão somente no PPA
    ''' </summary>
    ''' <param name="parLocalExtra"></param>
    ''' <returns></returns>
    Public Function Adicionar(parLocalExtra As Dominio.LocalExtra, parDataBasePPA As DAODatabase) As Boolean _
        Implements ILocalExtraDAO.Adicionar

        Dim varSQL As String

        ' Text columns go through ToSqlComString, while the two codes and CEP are embedded as they
        ' are.
        varSQL =
            "INSERT INTO PPALocalExtra " &
            "(" &
            " cdUnidadeGestora " &
            ",cdFornecedor " &
            ",nmLogradouro " &
            ",nmBairro " &
            ",nmCidade " &
            ",cdCEP " &
            ",sgUF " &
            ") " &
            "VALUES " &
            "(" &
            $"  {parLocalExtra.CodigoUnidadeGestora}" &
            $", {parLocalExtra.CodigoFornecedor}" &
            $", {parLocalExtra.Logradouro.ToSqlComString()}" &
            $", {parLocalExtra.Bairro.ToSqlComString()}" &
            $", {parLocalExtra.Cidade.ToSqlComString()}" &
            $", {parLocalExtra.CEP}" &
            $", {parLocalExtra.UF.ToSqlComString()}" &
            ")"

        If (supExecutaSQL(varSQL, 640, parDataBasePPA) = False) Then
            Throw New DataException(glbMensagemErroODBC)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Obtém registro do PPALocalExtra
    ''' </summary>
    ''' <param name="parCodigoUnidadeGestora"></param>
    ''' <param name="parCodigoFornecedor"></param>
    ''' <returns></returns>
    Public Function Obter(parCodigoUnidadeGestora As Short, parCodigoFornecedor As Integer, parDataBasePPA As DAODatabase) As LocalExtra _
        Implements ILocalExtraDAO.Obter

        Dim varRecordSet As DAORecordset = Nothing
        Dim varSQL As AutoStringBuilder = ""

        ' Returns Nothing when no row matches the key. Finally closes the recordset whether the
        ' query found a row, found nothing or threw.
        Try
            varSQL &= " SELECT * "
            varSQL &= " FROM PPALocalExtra Local "
            varSQL &= $" WHERE Local.cdUnidadeGestora = {parCodigoUnidadeGestora} "
            varSQL &= $" AND Local.cdFornecedor = {parCodigoFornecedor}"
            If (supConsultaSQL(varSQL, 128, parDataBasePPA, varRecordSet) = False) Then
                Throw New DataException(glbMensagemErroODBC)
            End If

            Return varRecordSet.AsEnumerable(Of LocalExtra)().FirstOrDefault()
        Finally
            If (varRecordSet IsNot Nothing) Then
                varRecordSet.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Exclui dados que estão somente no PPA
    ''' </summary>
    ''' <param name="parCodigoFornecedor"></param>
    ''' <returns></returns>
    Public Function Excluir(parCodigoUnidadeGestora As Short, parCodigoFornecedor As Integer, parDataBasePPA As DAODatabase) As Boolean Implements ILocalExtraDAO.Excluir
        Dim varSQL As String

        ' Deletes by the same two-code key that Obter and Atualizar use. Only a failed execution
        ' is reported, as a DataException.
        varSQL = $"DELETE FROM PPALocalExtra " &
            $" WHERE cdUnidadeGestora = {parCodigoUnidadeGestora}" &
            $"   AND cdFornecedor = {parCodigoFornecedor}"

        If (supExecutaSQL(varSQL, 128, parDataBasePPA) = False) Then
            Throw New DataException(glbMensagemErroODBC)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Atualizar dados que estão somente no PPA
    ''' </summary>
    ''' <param name="parLocalExtra"></param>
    ''' <returns></returns>
    Public Function Atualizar(parLocalExtra As Dominio.LocalExtra, parDataBasePPA As DAODatabase) As Boolean Implements ILocalExtraDAO.Atualizar
        Dim varSQL As String

        ' The key columns appear only in WHERE, so Atualizar cannot move a record to another unit
        ' or supplier. Moving one takes Excluir followed by Adicionar.
        varSQL = "UPDATE PPALocalExtra " &
            $"  SET nmLogradouro = {parLocalExtra.Logradouro.ToSqlComString()}" &
            $"    , nmBairro = {parLocalExtra.Bairro.ToSqlComString()}" &
            $"    , nmCidade = {parLocalExtra.Cidade.ToSqlComString()}" &
            $"    , cdCEP = {parLocalExtra.CEP}" &
            $"    , sgUF = {parLocalExtra.UF.ToSqlComString()}" &
            $" WHERE cdUnidadeGestora = {parLocalExtra.CodigoUnidadeGestora}" &
            $"   AND cdFornecedor = {parLocalExtra.CodigoFornecedor}"

        If (supExecutaSQL(varSQL, 640, parDataBasePPA) = False) Then
            Throw New DataException(glbMensagemErroODBC)
        End If
        Return True
    End Function

#End Region

End Class

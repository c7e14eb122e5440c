' Decides whether logical write-off data in TCE_BAIXA_LOGICA may be implanted or its import
' removed, and deletes the rows flagged as implantation together with their detail rows. The flags
' are written as Convert.ToInt32 of a Boolean, which gives 1 for True and 0 for False. Every query
' uses the connection held by BaseDAO.
Imports SULibrary

Public Class TceSpBaixaLogicaDAO
    Inherits BaseDAO

    Public Sub New(conexaoBanco As VBLibrary.DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    ''' <summary>
    ''' Implantation is permitted only while the table is empty; a single row of any kind blocks it.
    ''' </summary>
    Public Function PermitirImplantacao() As Boolean
        Try
            If supExisteSQL("SELECT TOP 1 1 FROM TCE_BAIXA_LOGICA", VBLibrary.Enumeradores.emConsulta.emSQLPadrao, Conexao) Then
                Return False
            Else
                Return True
            End If

        Catch
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Any row with flag 0 or NULL refuses deletion. Otherwise deletion is allowed only if at least
    ''' one row has flag 1, so an empty table also returns False.
    ''' </summary>
    Public Function PermitirExcluirImportacao() As Boolean
        Try
            If supExisteSQL(String.Format("
SELECT TOP 1 1 FROM TCE_BAIXA_LOGICA
WHERE IN_IMPLANTACAO = {0} OR IN_IMPLANTACAO IS NULL
", Convert.ToInt32(False)), VBLibrary.Enumeradores.emConsulta.emSQLPadrao, Conexao) Then
                Return False
            End If

            If supExisteSQL(String.Format("
SELECT TOP 1 1 FROM TCE_BAIXA_LOGICA
WHERE IN_IMPLANTACAO = {0}
", Convert.ToInt32(True)), VBLibrary.Enumeradores.emConsulta.emSQLPadrao, Conexao) Then
                Return True
            Else
                Return False
            End If

        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Detail rows are deleted first, found through the correlated subquery on FK_BAIXA_LOGICA, so
    ''' that no detail is left referring to a removed header. If this first delete fails, the header
    ''' delete is not attempted.
    ''' </summary>
    Public Sub ExcluirImplantacao()
        Try
            If Not supExecutaSQL(
                String.Format(
"
DELETE FROM TCE_BAIXA_LOGICA_DADOS
WHERE (SELECT IN_IMPLANTACAO FROM TCE_BAIXA_LOGICA X
       WHERE X.ID = TCE_BAIXA_LOGICA_DADOS.FK_BAIXA_LOGICA) = {0}
", Convert.ToInt32(True)), VBLibrary.Enumeradores.emConsulta.emSQLPadrao, Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If

            If Not supExecutaSQL(
                String.Format(
"
DELETE FROM TCE_BAIXA_LOGICA
WHERE IN_IMPLANTACAO = {0}
", Convert.ToInt32(True)), VBLibrary.Enumeradores.emConsulta.emSQLPadrao, Conexao) Then
                Throw New Exception(glbMensagemErroODBC)
            End If
        Catch
            Throw
        End Try
    End Sub


End Class

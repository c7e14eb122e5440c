' Reads the cdAfastamento configured in InstalacaoFerias for a given cdTipoFerias.
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Public Class InstalacaoFeriasDAO
  Inherits BaseDAO

  Public Sub New(conexaoBanco As DAODatabase)
    MyBase.New(conexaoBanco)
  End Sub

  Public Function ObterCodigoMotivoAfastamento(tipoFerias As Integer) As Integer
    Dim SQL As String
    Dim rs As DAORecordset

    SQL = String.Format("
SELECT
    cdAfastamento
FROM InstalacaoFerias
WHERE cdTipoFerias = {0}", tipoFerias)

    rs = Me.Conexao.ConsultarSql(SQL)


    Try
      ' Only the first row is read, and 0 means no row exists for the type. The recordset is
      ' closed on either path.
      If Not rs.EOF Then
        Return CInt(rs("cdAfastamento").value)
      Else
        Return 0
      End If
    Finally
      rs.FecharRecordSet()
    End Try
  End Function

End Class

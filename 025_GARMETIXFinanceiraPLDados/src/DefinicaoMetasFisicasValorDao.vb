' Keeps the month-by-month physical goal values in DEFINICAO_METASFISICAS_VALOR. Each row carries
' PPA and LDO definition IDs, a month, a year and a decimal value. Single-row insert, update and
' delete, bulk deletes and reads follow the same concatenate-then-run pattern without cache on the
' caller's DAODatabase. Two further methods take a comma-separated ID text, clean it through
' ListaDeIds, and copy every matching row back into the same table with INSERT ... SELECT.
' Dispose(Boolean) is empty, and nothing is kept between calls.
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports VBLibrary
Public Class DefinicaoMetasFisicasValorDao

    Implements IDefinicaoMetasFisicasValorDAO

    Protected Overridable Sub Dispose(disposing As Boolean)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Este código é adicionado por Visual Basic para implementar corretamente o padrão descartável.  
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Month and year are concatenated as bare numbers, while the value goes through
    ''' ToSqlComDecimal. ID is not written and is left to the database.
    ''' </summary>
    Public Function Adicionar(obj As DefinicaoMetasFisicasValor, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasValorDAO.Adicionar

        Dim sql As String

        sql = " INSERT INTO DEFINICAO_METASFISICAS_VALOR " &
              " (" &
              "    ID_PPADefinicaoProjAtividade" &
              "   , ID_LDODefinicaoProjAtividade" &
              "   , MES_META_FISICA" &
              "   , ANO_META_FISICA" &
              "   , VALOR_META_FISICA" &
              " )" &
              "  VALUES " &
              " (" &
              "    " & obj.IDPPADefinicaoProjAtividade &
              "   , " & obj.IDLDODefinicaoProjAtividade &
              "   , " & obj.mesMetaFisica &
              "   , " & obj.anoMetaFisica &
              "   , " & obj.valorMetaFisica.ToSqlComDecimal &
              " )"

        Adicionar = supExecutaSQL(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)

    End Function

    ''' <summary>
    ''' Duplicates rows inside the same table: each row whose PPA ID is in the list is inserted
    ''' again with identical link IDs, month, year and value, and only ID comes from the database.
    ''' Example: IDs "5, 7", with two rows for 5 and one for 7, gives "IN (5,7)" and three new rows,
    ''' so each source row then exists twice.
    ''' </summary>
    Public Function AdicionarExtinguePPA(IDs As String, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasValorDAO.AdicionarExtinguePPA
        Dim sql As String

        sql = " INSERT INTO DEFINICAO_METASFISICAS_VALOR " &
              " (" &
              "    ID_PPADefinicaoProjAtividade" &
              "   , ID_LDODefinicaoProjAtividade" &
              "   , MES_META_FISICA" &
              "   , ANO_META_FISICA" &
              "   , VALOR_META_FISICA" &
              " )" &
              "  SELECT  " &
              "    ID_PPADefinicaoProjAtividade" &
              "   , ID_LDODefinicaoProjAtividade" &
              "   , MES_META_FISICA" &
              "   , ANO_META_FISICA" &
              "   , VALOR_META_FISICA" &
              " FROM DEFINICAO_METASFISICAS_VALOR" &
              " WHERE ID_PPADefinicaoProjAtividade IN (" & ListaDeIds(IDs) & ")"

        ' When IDs is empty, Nothing, or holds no parseable number, ListaDeIds yields no numbers
        ' and the clause reads "IN ()".
        AdicionarExtinguePPA = supExecutaSQL(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Same copy as AdicionarExtinguePPA, but the rows are chosen by their LDO definition ID.
    ''' </summary>
    Public Function AdicionarExtingueLDO(IDs As String, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasValorDAO.AdicionarExtingueLDO
        Dim sql As String

        sql = " INSERT INTO DEFINICAO_METASFISICAS_VALOR " &
              " (" &
              "    ID_PPADefinicaoProjAtividade" &
              "   , ID_LDODefinicaoProjAtividade" &
              "   , MES_META_FISICA" &
              "   , ANO_META_FISICA" &
              "   , VALOR_META_FISICA" &
              " )" &
              "  SELECT  " &
              "    ID_PPADefinicaoProjAtividade" &
              "   , ID_LDODefinicaoProjAtividade" &
              "   , MES_META_FISICA" &
              "   , ANO_META_FISICA" &
              "   , VALOR_META_FISICA" &
              " FROM DEFINICAO_METASFISICAS_VALOR" &
              " WHERE ID_LDODefinicaoProjAtividade IN (" & ListaDeIds(IDs) & ")"

        AdicionarExtingueLDO = supExecutaSQL(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)
    End Function

    ''' <summary>
    ''' Splits on commas, trims each part and keeps only parts that Long.TryParse accepts. Those are
    ''' written back through numero.ToString and joined with commas and no spaces. Example: " 12,
    ''' abc,007 ,-3" becomes "12,7,-3", because "abc" is dropped and 007 is rewritten as 7. Parts
    ''' outside the Long range or empty parts are dropped, and an empty or Nothing input is returned
    ''' unchanged.
    ''' </summary>
    Private Shared Function ListaDeIds(IDs As String) As String
        If String.IsNullOrEmpty(IDs) Then Return IDs

        Dim numeros As New List(Of String)
        For Each parte As String In IDs.Split(","c)
            Dim numero As Long
            If Long.TryParse(parte.Trim(), numero) Then numeros.Add(numero.ToString())
        Next

        Return String.Join(",", numeros)
    End Function

    ''' <summary>
    ''' Overwrites all five data columns of the row whose ID equals obj.Id.
    ''' </summary>
    Public Function Atualizar(obj As DefinicaoMetasFisicasValor, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasValorDAO.Atualizar

        Dim sql As String

        sql = "UPDATE DEFINICAO_METASFISICAS_VALOR " &
              "  SET" &
              "   ID_PPADefinicaoProjAtividade = " & obj.IDPPADefinicaoProjAtividade &
              " , ID_LDODefinicaoProjAtividade = " & obj.IDLDODefinicaoProjAtividade &
              " , MES_META_FISICA = " & obj.mesMetaFisica &
              " , ANO_META_FISICA = " & obj.anoMetaFisica &
              " , VALOR_META_FISICA = " & obj.valorMetaFisica.ToSqlComDecimal &
              " WHERE ID = " & obj.Id

        Atualizar = supExecutaSQL(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)

    End Function

    ''' <summary>
    ''' Deletes at most the single row with this primary ID.
    ''' </summary>
    Public Function Remover(id As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasValorDAO.Remover

        Dim sql As String

        sql = "DELETE FROM DEFINICAO_METASFISICAS_VALOR " &
              " WHERE ID = " & id

        Remover = supExecutaSQL(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)

    End Function
    ''' <summary>
    ''' The id is a PPA definition ID, and every value row of that definition is deleted.
    ''' </summary>
    Public Function RemoverMetasFisicasPPA(id As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasValorDAO.RemoverMetasFisicasPPA
        Dim sql As String

        sql = "DELETE FROM DEFINICAO_METASFISICAS_VALOR " &
              " WHERE ID_PPADefinicaoProjAtividade = " & id

        RemoverMetasFisicasPPA = supExecutaSQL(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)
    End Function
    ''' <summary>
    ''' The id is an LDO definition ID, and every value row of that definition is deleted.
    ''' </summary>
    Public Function RemoverMetasFisicasLDO(id As Integer, parDataBasePPA As DAODatabase) As Boolean Implements IDefinicaoMetasFisicasValorDAO.RemoverMetasFisicasLDO
        Dim sql As String

        sql = "DELETE FROM DEFINICAO_METASFISICAS_VALOR " &
              " WHERE ID_LDODefinicaoProjAtividade = " & id

        RemoverMetasFisicasLDO = supExecutaSQL(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, parDataBasePPA)
    End Function
    ''' <summary>
    ''' Reads all value rows linked to the PPA definition, which supEnumeraSQL turns into
    ''' DefinicaoMetasFisicasValor objects collected by ToList.
    ''' </summary>
    Public Function ObterMetasFisicasPPA(id As Integer, db As DAODatabase) As List(Of DefinicaoMetasFisicasValor) Implements IDefinicaoMetasFisicasValorDAO.ObterMetasFisicasPPA
        Dim sql As String = New AutoStringBuilder()

        sql = "SELECT ID, " &
                    "ID_PPADefinicaoProjAtividade, " &
                    "ID_LDODefinicaoProjAtividade, " &
                    "MES_META_FISICA, " &
                    "ANO_META_FISICA, " &
                    "VALOR_META_FISICA " &
                "FROM DEFINICAO_METASFISICAS_VALOR " &
                "WHERE ID_PPADefinicaoProjAtividade = " & id

        Return supEnumeraSQL(Of DefinicaoMetasFisicasValor)(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, db).ToList
    End Function
    ''' <summary>
    ''' Same column list as ObterMetasFisicasPPA, filtered on the LDO link instead.
    ''' </summary>
    Public Function ObterMetasFisicasLDO(id As Integer, db As DAODatabase) As List(Of DefinicaoMetasFisicasValor) Implements IDefinicaoMetasFisicasValorDAO.ObterMetasFisicasLDO
        Dim sql As String = New AutoStringBuilder()

        sql = "SELECT ID, " &
                    "ID_PPADefinicaoProjAtividade, " &
                    "ID_LDODefinicaoProjAtividade, " &
                    "MES_META_FISICA, " &
                    "ANO_META_FISICA, " &
                    "VALOR_META_FISICA " &
                "FROM DEFINICAO_METASFISICAS_VALOR " &
                "WHERE ID_LDODefinicaoProjAtividade = " & id

        Return supEnumeraSQL(Of DefinicaoMetasFisicasValor)(sql, DOMCONST_SUDataCache.SUDataCacheSemCache, db).ToList
    End Function
End Class

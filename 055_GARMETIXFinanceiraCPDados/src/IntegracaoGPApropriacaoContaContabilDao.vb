' Stores, for each pair of GP appropriation and managing unit, the liability and VPD ledger
' account codes in INTEGRACAO_GP_APROPRIACAO_CONTA_CONTABIL, a table of the movement database
' passed to every call. SQL is built as text and run through supExecutaSQL or supEnumeraSQL, and a
' row is keyed by appropriation id plus unit code. The class holds no state.
' ObterTodosTelaParametros also reads the PPA appropriation table, so it can list pairs that have
' no stored row yet.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary

Public Class IntegracaoGPApropriacaoContaContabilDao
  Implements IIntegracaoGPApropriacaoContaContabilDao

#Region "Implementation of IDisposable"

  ''' <summary>
  ''' Nothing is held, so the disposing hook is empty. It stays Overridable so a derived class can
  ''' add cleanup.
  ''' </summary>
  Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    ' Do nothing.
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' Do not change this code. Put cleanup code in Dispose(disposing as Boolean)
    Dispose(True)
    GC.SuppressFinalize(Me)
  End Sub

#End Region

#Region "IIntegracaoGPApropriacaoContaContabilDao Members"

  ''' <summary>
  ''' Values are appended without quotes, so all four properties go in as numeric literals, in the
  ''' same order as the column list. The Boolean from supExecutaSQL is returned unchanged.
  ''' </summary>
  Public Function Adicionar(parApropriacao As IntegracaoGPApropriacaoContaContabil, parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IIntegracaoGPApropriacaoContaContabilDao.Adicionar
    Return supExecutaSQL("INSERT INTO INTEGRACAO_GP_APROPRIACAO_CONTA_CONTABIL" &
                         " (" &
                         "    ID_INTEGRACAO_GP_APROPRIACAO" &
                         "  , CD_UNIDADE_GESTORA" &
                         "  , CD_CONTA_CONTABIL_PASSIVO" &
                         "  , CD_CONTA_CONTABIL_VPD" &
                         " )" &
                         " VALUES " &
                         " (" &
                         String.Format("   {0}", parApropriacao.IdApropriacao) &
                         String.Format(" , {0}", parApropriacao.CodigoUnidadeGestora) &
                         String.Format(" , {0}", parApropriacao.CodigoContaContabilPassivo) &
                         String.Format(" , {0}", parApropriacao.CodigoContaContabilVPD) &
                         " )" _
                         , 512, parDataBaseMovto)
  End Function

  ''' <summary>
  ''' Rows are sorted by unit code, then by appropriation id, so the mappings of one unit stay
  ''' together.
  ''' </summary>
  Public Function ObterTodos(parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of IntegracaoGPApropriacaoContaContabil) Implements IIntegracaoGPApropriacaoContaContabilDao.ObterTodos
    Return supEnumeraSQL(Of IntegracaoGPApropriacaoContaContabil)(
      " SELECT * FROM INTEGRACAO_GP_APROPRIACAO_CONTA_CONTABIL" &
      " ORDER BY CD_UNIDADE_GESTORA,ID_INTEGRACAO_GP_APROPRIACAO" _
      , 512, parDataBaseMovto).ToList()
  End Function

  ''' <summary>
  ''' The arguments come unit first, but the WHERE tests the appropriation id first. If no row
  ''' matches, FirstOrDefault returns the type's default value.
  ''' </summary>
  Public Function Obter(parCodigoUnidadeGestora As Integer, parIdApropriacao As Integer, parDataBaseMovto As VBLibrary.DAODatabase) As IntegracaoGPApropriacaoContaContabil Implements IIntegracaoGPApropriacaoContaContabilDao.Obter
    Return supEnumeraSQL(Of IntegracaoGPApropriacaoContaContabil)(
      " SELECT * FROM INTEGRACAO_GP_APROPRIACAO_CONTA_CONTABIL" &
      String.Format(" WHERE ID_INTEGRACAO_GP_APROPRIACAO = {0}", parIdApropriacao) &
      String.Format("   AND CD_UNIDADE_GESTORA = {0}", parCodigoUnidadeGestora) _
      , 512, parDataBaseMovto).FirstOrDefault()
  End Function

  ''' <summary>
  ''' Deletes the mapping rows of every unit, with no filter.
  ''' </summary>
  Public Function RemoverTodos(parDataBaseMovto As VBLibrary.DAODatabase) As Boolean Implements IIntegracaoGPApropriacaoContaContabilDao.RemoverTodos
    Return supExecutaSQL(CStr(CType("DELETE FROM INTEGRACAO_GP_APROPRIACAO_CONTA_CONTABIL", VBLibrary.AutoStringBuilder)) _
                         , 512, parDataBaseMovto)
  End Function

  ''' <summary>
  ''' CROSS JOIN pairs each appropriation with each unit, and the LEFT JOIN keeps pairs that have no
  ''' stored mapping, leaving their account columns empty. For example, 3 appropriations and 2
  ''' qualifying units give 6 rows even if only one mapping exists.
  ''' </summary>
  Public Function ObterTodosTelaParametros(parDataBaseMovto As VBLibrary.DAODatabase) As ICollection(Of IntegracaoGPApropriacaoContaContabil) Implements IIntegracaoGPApropriacaoContaContabilDao.ObterTodosTelaParametros
    Dim sql As VBLibrary.AutoStringBuilder = "SELECT Apropriacao.ID ID_INTEGRACAO_GP_APROPRIACAO"
    sql &= "    , UnidadeGestora.cdUnidadeGestora CD_UNIDADE_GESTORA"
    sql &= "    , Integracao.ID"
    sql &= "    , Integracao.CD_CONTA_CONTABIL_PASSIVO"
    sql &= "    , Integracao.CD_CONTA_CONTABIL_VPD"
    ' The PPA database name is ParametrosSistema.PrefixoPPA followed by PPA, and it is reached
    ' through its dbo schema.
    sql &= String.Format(" FROM {0}PPA.dbo.INTEGRACAO_GP_APROPRIACAO Apropriacao", ParametrosSistema.PrefixoPPA)
    sql &= " CROSS JOIN UnidadeGestora"
    sql &= "  LEFT JOIN INTEGRACAO_GP_APROPRIACAO_CONTA_CONTABIL Integracao ON ("
    sql &= "            Integracao.CD_UNIDADE_GESTORA = UnidadeGestora.cdUnidadeGestora"
    sql &= "        AND Integracao.ID_INTEGRACAO_GP_APROPRIACAO = Apropriacao.ID)"
    ' Units numbered 8000 and up are excluded in both modes. The mode filter below is joined to
    ' this condition with AND.
    sql &= " WHERE UnidadeGestora.cdUnidadeGestora < 8000"
    ' In POR_FASE mode, every unit whose idFormaContabilizacao equals POR_FASE's hash code is
    ' listed. In any other mode, only the unit in ParametrosSistema.UGCriacao is listed.
    If ParametrosSistema.FormaContabilizacao = GARMETIX.Financeira.Dominio.enuTipoBaseDados.POR_FASE Then
      sql &= String.Format("  AND UnidadeGestora.idFormaContabilizacao = {0}", GARMETIX.Financeira.Dominio.enuTipoBaseDados.POR_FASE.GetHashCode())
    Else
      sql &= String.Format("  AND UnidadeGestora.cdUnidadeGestora = {0}", ParametrosSistema.UGCriacao)
    End If
    sql &= " ORDER BY Apropriacao.DESCRICAO, UnidadeGestora.cdUnidadeGestora"

    Return supEnumeraSQL(Of IntegracaoGPApropriacaoContaContabil)(CStr(sql), 512, parDataBaseMovto).ToList()
  End Function

#End Region

End Class

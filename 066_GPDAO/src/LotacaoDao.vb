' Reads and maintains the LOTACAO rows of an organograma, whose codes nest: most checks and the
' delete treat every code that begins with a given code as part of it. Text arguments pass through
' EscaparTexto before being placed in SQL, while numbers are formatted in directly. The boolean
' checks share one pattern: run a SELECT TOP 1 1 on the main connection, return whether the
' recordset has a row, and close it in Finally. Only AjustarRelatorio uses the second connection,
' to adjust the column layout of report 26.
Imports VBLibrary
Imports GP.Dominio
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIBERRO
Imports SULibrary.modSULIB

Public Class LotacaoDao
  Inherits BaseDAO

  ''' <summary>
  ''' Second connection, read and written only by AjustarRelatorio; every other method uses the
  ''' inherited Conexao.
  ''' </summary>
  Private ReadOnly _conexaoGpg As DAODatabase

  Public Sub New(conexaoBanco As DAODatabase, conexaoGpg As DAODatabase)
    MyBase.New(conexaoBanco)
    Me._conexaoGpg = conexaoGpg
  End Sub

  ''' <summary>
  ''' Returns nmLotacao for the exact code, or an empty string when no row matches.
  ''' </summary>
  Public Function CarregarDescricaoLotacao(cdOrganograma As Integer, cdLotacao As String) As String
    Dim rs As DAORecordset = Nothing

    Try
      Call funConsultaSQLEx(String.Format("
SELECT
    nmLotacao
FROM LOTACAO
WHERE cdOrganograma = {0}
  AND cdLotacao = '{1}'
", _
        cdOrganograma, _
        EscaparTexto(cdLotacao)), _
        512, _
        Conexao, _
        rs)

      If (Not rs.EOF) Then
        Return rs("nmLotacao").Value.ToString()
      Else
        Return String.Empty
      End If
    Finally
      rs.Close()
    End Try
  End Function

  ''' <summary>
  ''' Builds the SELECT in pieces. The dsLocal column exists only when ultimoNivel is set. A prefix
  ''' in cdLotacao takes precedence over nivel, which filters only when cdLotacao is blank and nivel
  ''' is above 0.
  ''' </summary>
  Public Function CarregarLotacoes(cdOrganograma As Integer, cdLotacao As String, comDescricaoLocal As Boolean, ultimoNivel As Boolean, lotacaoPorLocalContabil As Boolean, Optional nivel As Integer = 0) As List(Of LotacaoModel)
    Dim SQL As String

    SQL = "
Select
    LOTACAO.ID,
    LOTACAO.cdLocalContabil,
    LOTACAO.cdOrganograma,
    LOTACAO.cdLotacao,
    LTRIM(RTRIM(LOTACAO.nmLotacao)) AS nmLotacao,
    LTRIM(RTRIM(LOTACAO.sgLotacao)) AS sgLotacao,
    LOTACAO.NrNivel,
    LOTACAO.cdLocal,
    LOTACAO.cdFonteRecurso,
    LOTACAO.cdAplicacao,
    LOTACAO.cdDespesa,
    LOTACAO.cdUnidadeGestora,
    LTRIM(RTRIM(LOTACAO.dsLotacao)) AS dsLotacao,
    LOTACAO.sqIndicadorFuncional"

    ' With ultimoNivel set but comDescricaoLocal not set, the column is still selected as an empty
    ' string and LOCAL is not joined.
    If ultimoNivel = True And comDescricaoLocal = True Then
      SQL = SQL & ", LTRIM(RTRIM(LOCAL.dsLocal)) AS dsLocal"
    ElseIf ultimoNivel = True Then
      SQL = SQL & ",'' AS dsLocal"
    End If

    SQL = SQL & "
FROM LOTACAO
"

    If ultimoNivel Then
      If comDescricaoLocal Then
        ' LEFT keeps lotacoes with no matching LOCAL row when lotacaoPorLocalContabil is set;
        ' INNER drops them from the result.
        SQL = SQL & String.Format("   {0} JOIN LOCAL ON LOCAL.cdLocal = LOTACAO.cdLocal", If(lotacaoPorLocalContabil, "LEFT", "INNER"))
      End If
    End If

    SQL = SQL & String.Format("
WHERE LOTACAO.cdOrganograma = {0}
", cdOrganograma)

    If Not String.IsNullOrWhiteSpace(cdLotacao) Then
      ' Prefix match: cdLotacao 01 returns 01 itself and every code starting with 01, such as
      ' 0102.
      SQL = SQL & String.Format("  AND LOTACAO.cdLotacao LIKE '{0}%'", EscaparTexto(cdLotacao))
    ElseIf nivel > 0 Then
      SQL = SQL & String.Format("  AND LOTACAO.nrNivel = {0}", nivel)
    End If

    Return supEnumeraSQL(Of LotacaoModel)(SQL, 512, Conexao) _
      .ToList()

  End Function

  ''' <summary>
  ''' Exact-code lookup returning only code, name and description, or Nothing when the code is
  ''' absent.
  ''' </summary>
  Public Function ObterDescricaoLotacao(organograma As Integer, lotacao As String) As LotacaoModel
    Dim SQL As String = _
String.Format("
SELECT
    cdLotacao,
    nmLotacao,
    dsLotacao
FROM LOTACAO
WHERE cdOrganograma = {0}
  AND cdLotacao = '{1}'", _
    organograma, _
    EscaparTexto(lotacao))

    Return supEnumeraSQL(Of LotacaoModel)(SQL, 512, Conexao) _
      .FirstOrDefault()
  End Function

  ''' <summary>
  ''' Pads codigoNivel to the width of the stored codes before looking up its description.
  ''' </summary>
  Public Function ObterDescricaoNivelIntegracaoContabil(ano As Integer, nivel As Integer, codigoNivel As Integer) As String
    Dim rs As DAORecordset = Nothing
    Dim SQL As String
    Dim Tam As Integer

    Try
      SQL = String.Format("
SELECT
    cdCodigoNivel
FROM ICEstruturaLancamentoCodigo
WHERE nrAnoExercicio = {0}
  AND cdNivelEstruturaLancamento = {1}
", _
        ano, _
        nivel)

      Call funConsultaSQLEx(SQL, 512, Conexao, rs)

      ' The width is taken from the first cdCodigoNivel of that year and level; Tam stays 0 when
      ' there is no such row.
      If Not rs.EOF Then
        Tam = CStr(rs("cdCodigoNivel").Value).Length
      End If

      ' Closed here because the same rs variable receives the recordset of the second query.
      FecharRecordSet(rs)

      ' The mask is Tam zeros, so with stored codes of width 3, codigoNivel 5 is compared as 005.
      SQL = String.Format("
SELECT
    dsCodigoNivel
FROM ICEstruturaLancamentoCodigo
WHERE nrAnoExercicio = {0}
  AND cdNivelEstruturaLancamento = {1}
  AND cdCodigoNivel = '{2}'
", _
      ano, _
      nivel, _
      VB6Methods.Format6(codigoNivel, New String("0"c, Tam), 0, 0))

      Call funConsultaSQLEx(SQL, 512, Conexao, rs)

      If Not rs.EOF Then
        Return CStr(rs("dsCodigoNivel").Value)
      Else
        Return String.Empty
      End If

    Finally
      FecharRecordSet(rs)
    End Try

  End Function

  ''' <summary>
  ''' One-time layout change of report 26 on the second connection. It runs only when the report has
  ''' no column 13, which the first UPDATE creates from column 11.
  ''' </summary>
  Public Sub AjustarRelatorio()
    Dim rs As DAORecordset = Nothing

    Try
      Call funConsultaSQLEx(vbCrLf & _
        "SELECT TOP 1 1" & vbCrLf & _
        "FROM ColunasRelatorio" & vbCrLf & _
        "Where cdRelatorio = 26" & vbCrLf & _
        "  AND nrColuna = 13", _
        512, _
        _conexaoGpg, _
        rs)

      If rs.EOF Then
        ' Column 11 is moved to 13 before the new columns 11 and 12 are inserted. In the other
        ' order, the UPDATE would also move the newly inserted 11.
        Call funExecutaSQLEx(vbCrLf & _
          "UPDATE ColunasRelatorio SET" & vbCrLf & _
          "    nrColuna = 13" & vbCrLf & _
          "WHERE cdRelatorio = 26" & vbCrLf & _
          "  AND nrColuna = 11", _
          512, _
          _conexaoGpg)

        Call funExecutaSQLEx(vbCrLf & _
        "INSERT INTO ColunasRelatorio(" & vbCrLf & _
        "    cdRelatorio," & vbCrLf & _
        "    nrColuna," & vbCrLf & _
        "    inColunaVisivel," & vbCrLf & _
        "    dsTituloColuna," & vbCrLf & _
        "    inAlinhamentoTitulo," & vbCrLf & _
        "    tmColuna," & vbCrLf & _
        "    inAlinhamentoDados," & vbCrLf & _
        "    inFormato," & vbCrLf & _
        "    inTraduzValores)" & vbCrLf & _
        "VALUES(26, 11, 'S', 'Local Cont', 0, 10, 2, ' ', 'N')", _
        512, _
        _conexaoGpg)

        Call funExecutaSQLEx(vbCrLf & _
        "INSERT INTO ColunasRelatorio(" & vbCrLf & _
        "    cdRelatorio," & vbCrLf & _
        "    nrColuna," & vbCrLf & _
        "    inColunaVisivel," & vbCrLf & _
        "    dsTituloColuna," & vbCrLf & _
        "    inAlinhamentoTitulo," & vbCrLf & _
        "    tmColuna," & vbCrLf & _
        "    inAlinhamentoDados," & vbCrLf & _
        "    inFormato," & vbCrLf & _
        "    inTraduzValores)" & vbCrLf & _
        "VALUES(26, 12, 'S', ' ', 0, 1, 0, ' ', '0')", _
        512, _
        _conexaoGpg)

        ' The header texts of the report are rewritten in the same guarded block, so they change
        ' together with the columns.
        Call funExecutaSQLEx(vbCrLf & _
        "UPDATE ParametrosRelatorio SET " & vbCrLf & _
        "    dsCabecalho1 = 'Tabela de Lotação - Ordem Numérica   -   Organograma <@  @> <@                                                 @> Data Ref. <@       @>'," & vbCrLf & _
        "    dsTituloPrincipal = '<@                                         @>                                                                            Pag. " & Chr(14) & "#### '" & vbCrLf & _
        "Where cdRelatorio = 26", _
        512, _
        _conexaoGpg)

      End If

    Finally
      FecharRecordSet(rs)

    End Try
  End Sub

  ''' <summary>
  ''' Deletes the lotacao and every code starting with it. An empty or Nothing lotacao becomes LIKE
  ''' '%' and matches the whole organograma.
  ''' </summary>
  Public Overloads Sub Excluir(organograma As Integer, lotacao As String)
    Call funExecutaSQLEx(String.Format("
DELETE FROM Lotacao 
WHERE cdOrganograma = {0}
  AND cdLotacao LIKE '{1}%'
", _
      organograma, _
      EscaparTexto(lotacao)), _
      512, _
      Conexao)

  End Sub

  ''' <summary>
  ''' Clears the ICLotacaoWork rows of the listed levels without regard to organograma.
  ''' </summary>
  Public Sub ExcluirIntegracaoContabilLotacao()
    Call funExecutaSQLEx("
DELETE FROM ICLotacaoWork
WHERE cdNivelEstruturaLancamento IN (5, 12, 16, 20)", _
      512, _
      Conexao)
  End Sub

  ''' <summary>
  ''' True when another code extends this one as a prefix; the code itself is excluded by the
  ''' &lt;&gt; test.
  ''' </summary>
  Public Function PossuiNiveisInferiores(organograma As Integer, lotacao As String) As Boolean
    Dim SQL As String
    Dim rs As DAORecordset = Nothing

    SQL = String.Format("
SELECT TOP 1 1
FROM Lotacao
WHERE cdOrganograma = {0}
  AND cdLotacao Like '{1}%'
  AND cdLotacao <> '{2}'", _
    organograma, _
    EscaparTexto(lotacao), _
    EscaparTexto(lotacao))

    Try
      funConsultaSQLEx(SQL, 512, Conexao, rs)

      Return Not rs.EOF
    Finally
      FecharRecordSet(rs)
    End Try
  End Function

  ''' <summary>
  ''' Checks Funcionario for any cdLocal belonging to the lotacao or to any code starting with it.
  ''' </summary>
  Public Function PossuiFuncionariosAlocados(organograma As Integer, lotacao As String) As Boolean
    Dim SQL As String
    Dim rs As DAORecordset = Nothing

    SQL = String.Format("
SELECT TOP 1 1
FROM Funcionario
WHERE cdLocal IN (SELECT cdLocal FROM Lotacao
                  WHERE cdOrganograma = {0}
                    AND cdLotacao Like '{1}%')", _
      organograma, _
      EscaparTexto(lotacao))

    Try
      funConsultaSQLEx(SQL, 512, Conexao, rs)

      Return Not rs.EOF
    Finally
      FecharRecordSet(rs)
    End Try
  End Function

  ''' <summary>
  ''' Looks in HistoricoLotacao for transfers into the locals of this code prefix, counting only
  ''' cdLocal above 0 and rows with dtDesativacaoLocal null.
  ''' </summary>
  Public Function PossuiHistoricoAlocado(organograma As Integer, lotacao As String) As Boolean
    Dim SQL As String
    Dim rs As DAORecordset = Nothing

    SQL = String.Format("
SELECT TOP 1 1
FROM HistoricoLotacao
WHERE cdLocalTransf IN (SELECT Lotacao.cdLocal FROM Lotacao
                          LEFT JOIN Local on Lotacao.CDLOCAL = Local.CDLOCAL
                        WHERE cdOrganograma = {0}
                          AND cdLotacao Like '{1}%'
                          AND Lotacao.cdLocal > 0
                          AND dtDesativacaoLocal IS NULL)", _
      organograma, _
      EscaparTexto(lotacao))

    Try
      funConsultaSQLEx(SQL, 512, Conexao, rs)

      Return Not rs.EOF
    Finally
      FecharRecordSet(rs)
    End Try
  End Function

  ''' <summary>
  ''' True when some other code in the organograma already uses this sqIndicadorFuncional; the
  ''' Boolean comes back boxed in Object.
  ''' </summary>
  Public Function IndicadorFuncionalEstaAlocado(organograma As Integer, lotacao As String, seqIndicadorFuncional As Integer) As Object
    Dim SQL As String
    Dim rs As DAORecordset = Nothing

    SQL = String.Format("
SELECT TOP 1 1
FROM Lotacao
WHERE cdOrganograma = {0}
  AND cdlotacao <> '{1}'
  AND sqIndicadorFuncional = {2}", _
   organograma, _
    EscaparTexto(lotacao), _
    seqIndicadorFuncional)

    Try
      funConsultaSQLEx(SQL, 512, Conexao, rs)

      Return Not rs.EOF
    Finally
      FecharRecordSet(rs)
    End Try

  End Function

  ''' <summary>
  ''' Same test as IndicadorFuncionalEstaAlocado, but on cdLocal. The given code is excluded by
  ''' exact inequality, not by prefix.
  ''' </summary>
  Public Function LocalEstaAlocado(organograma As Integer, lotacao As String, local As Integer) As Object
    Dim SQL As String
    Dim rs As DAORecordset = Nothing

    SQL = String.Format("
SELECT TOP 1 1
FROM Lotacao
WHERE cdOrganograma = {0}
  AND cdLocal = {1}
  AND cdlotacao <> '{2}'", _
      organograma, _
      local, _
      EscaparTexto(lotacao))

    Try
      funConsultaSQLEx(SQL, 512, Conexao, rs)

      Return Not rs.EOF
    Finally
      FecharRecordSet(rs)
    End Try

  End Function

  ''' <summary>
  ''' Uses the caller's lotacoes, which must not be Nothing. It keeps those with this localContabil,
  ''' strips their masks and ORs one 34-character prefix test per code. With no such code, the
  ''' method returns False without querying.
  ''' </summary>
  Public Function LocalContabilEstaAlocado(organograma As Integer, localContabil As Integer, lotacoes As List(Of LotacaoModel)) As Boolean

    Dim SQL As String
    Dim rs As DAORecordset = Nothing
    Dim cl As Integer
    Dim niveis as String = String.Join(" OR ", lotacoes.Where(Function(lot) lot.CdLocalContabil = localContabil).Select(Function(lot) String.Format("SUBSTRING(cdLotacao,1,34) = '{0}'", EscaparTexto(SULibrary.modSULIB.supTiraMascara(lot.CdLotacao, cl)))))
    
    If Not String.IsNullOrWhiteSpace(niveis) Then
      ' Among level-8 rows under those prefixes, groups by characters 35 to 46 and reports any
      ' repeat. For example, two rows under different prefixes that end in 000000000001 give a
      ' count of 2, and the method returns True.
      SQL = String.Format("
SELECT
    SUBSTRING(cdLotacao, 35, 12), 
    COUNT(1)
FROM Lotacao
WHERE cdOrganograma = {0}
  AND ({1})
  AND SUBSTRING(cdLotacao, 35, 12) <> '000000000000'
  AND nrNivel = 8
GROUP BY SUBSTRING(cdLotacao,35,12)
HAVING COUNT(1) > 1", _
       organograma, _
       niveis)

      Try
        Call funConsultaSQLEx(SQL, _
                              512, _
                              Conexao, _
                              rs)

        Return Not rs.EOF
      Finally
        FecharRecordSet(rs)
      End Try
    End If

    Return False
  End Function

  ''' <summary>
  ''' Looks one level above nivel, so nivel 3 checks for the code at level 2; nivel 1 checks level 1
  ''' itself.
  ''' </summary>
  Public Function Existe(organograma As Integer, lotacao As String, nivel As Integer) As Boolean
    Dim SQL As String
    Dim rs As DAORecordset = Nothing

    SQL = String.Format("
SELECT TOP 1 1
FROM Lotacao
WHERE cdOrganograma = {0}
  AND cdLotacao = '{1}'
  AND NrNivel = {2}", _
      organograma, _
      EscaparTexto(lotacao), _
      If(nivel = 1, 1, nivel - 1))

    Try
      funConsultaSQLEx(SQL, 512, Conexao, rs)
      Return Not rs.EOF
    Finally
      FecharRecordSet(rs)
    End Try
  End Function

  ''' <summary>
  ''' True when the organograma has any lotacao at this level.
  ''' </summary>
  Public Function Existe(organograma As Integer, nivel As Integer) As Boolean

    Dim SQL As String
    Dim rs As DAORecordset = Nothing

    SQL = String.Format("
SELECT TOP 1 1
FROM Lotacao
WHERE cdOrganograma = {0}
  AND nrNivel = {1}", _
      organograma, _
      nivel)

    Try
      funConsultaSQLEx(SQL, 512, Conexao, rs)
      Return Not rs.EOF
    Finally
      FecharRecordSet(rs)
    End Try
  End Function

  ''' <summary>
  ''' True when the lotacao or any code starting with it has rows in QUADRO_VAGAS_LOTACAO_RATEIO,
  ''' joined by LOTACAO.ID.
  ''' </summary>
  Public Function PossuiDistribuicaoNoQuadroDeVagasPorLotacao(organograma As Integer, lotacao As String) As Boolean

    Dim SQL As String
    Dim rs As DAORecordset = Nothing

    SQL = String.Format("
SELECT TOP 1 1
FROM LOTACAO A
  INNER JOIN QUADRO_VAGAS_LOTACAO_RATEIO B ON B.IDF_LOTACAO = A.ID
WHERE A.CDORGANOGRAMA = {0}
  AND A.CDLOTACAO LIKE '{1}%'", _
      organograma, _
      EscaparTexto(lotacao))

    Try
      funConsultaSQLEx(SQL, 512, Conexao, rs)
      Return Not rs.EOF
    Finally
      FecharRecordSet(rs)
    End Try

  End Function

  ''' <summary>
  ''' Exact-code check with no level condition, unlike the three-argument Existe.
  ''' </summary>
  Public Function ExisteNivelSuperior(organograma As Integer, lotacao As String) As Boolean
    Dim rs As DAORecordset = Nothing

    Try
      Call funConsultaSQLEx(String.Format("
SELECT TOP 1 1
FROM Lotacao
WHERE cdOrganograma = {0}
  AND cdLotacao = '{1}'", _
        organograma, _
        EscaparTexto(lotacao)), _
        512, _
        Conexao, _
        rs)

      Return Not rs.EOF

    Finally
      FecharRecordSet(rs)
    End Try
  End Function

  ''' <summary>
  ''' Finds employees placed in the lotacao or in codes starting with it. When
  ''' indicadorFuncionalSelecionado is above 0, the employee must also hold that indicator at the
  ''' sequence stored on the lotacao. A positive seqIndicadorFuncional pins that sequence as well.
  ''' </summary>
  Public Function ExisteFuncionarioAlocado(lotacao As String, _
                                           organograma As Integer, _
                                           indicadorFuncionalSelecionado As Integer, _
                                           seqIndicadorFuncional As Integer) As Boolean
    Dim rs As DAORecordset = Nothing
    Dim SQL As String

    Try
      SQL = "
SELECT DISTINCT
    Funcionario.cdLocal
FROM Funcionario
  INNER JOIN Lotacao ON Funcionario.cdLocal = Lotacao.cdLocal"

      If (indicadorFuncionalSelecionado > 0) Then
        SQL = SQL & String.Format("
  INNER JOIN IndicadorFuncionalFuncionario ON IndicadorFuncionalFuncionario.cdIndicador = {0}", indicadorFuncionalSelecionado)

        If (seqIndicadorFuncional > 0) Then
          ' These AND terms are appended to the ON clause of the indicator join, before the WHERE
          ' is added.
          SQL = SQL & String.Format("  AND IndicadorFuncionalFuncionario.nrSequencia = {0}", seqIndicadorFuncional)
        End If

        SQL = SQL & "   AND IndicadorFuncionalFuncionario.nrSequencia = Lotacao.sqIndicadorFuncional
                            AND IndicadorFuncionalFuncionario.cdMatricula = Funcionario.cdMatricula
                            AND IndicadorFuncionalFuncionario.sqContrato = Funcionario.sqContrato"
      End If

      SQL = SQL & String.Format("
WHERE Lotacao.cdOrganograma = {0}
  AND lotacao.cdLotacao Like '{1}%'", organograma, EscaparTexto(lotacao))

      Call funConsultaSQLEx(SQL, 512, Conexao, rs)

      Return Not rs.EOF

    Finally
      FecharRecordSet(rs)
    End Try
  End Function

  ''' <summary>
  ''' Sets cdLocalContabil on every level-8 row whose first 34 characters equal the unmasked code,
  ''' the same prefix that LocalContabilEstaAlocado tests.
  ''' </summary>
  Public Sub AtualizarLocalContabilNivel8(organograma As Integer, lotacao As LotacaoModel)
    Dim sc As String
    Dim cl As Integer

    sc = SULibrary.modSULIB.supTiraMascara(lotacao.CdLotacao, cl)

    Call funExecutaSQLEx(String.Format("
UPDATE Lotacao SET
    cdLocalContabil = {0}
WHERE cdOrganograma = {1}
  AND MID(cdLotacao, 1, 34) = '{2}'
  AND nrNivel = 8", lotacao.CdLocalContabil, organograma, EscaparTexto(sc)), _
      512, _
      Me.Conexao)
  End Sub

  ''' <summary>
  ''' Doubles single quotes so the text stays inside its SQL literal; for example, d'agua becomes
  ''' d''agua. Nothing yields an empty string.
  ''' </summary>
  Private Shared Function EscaparTexto(valor As String) As String
    Return If(valor, String.Empty).Replace("'", "''")
  End Function

End Class

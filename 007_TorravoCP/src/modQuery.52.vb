' Installs SQL functions and views that other code calls on the planning database and on the
' movement database. Each method first drops its object, discarding the outcome so a missing
' object is no obstacle, then recreates it from text built in the shared glbSQL string or passed
' inline, and reports whether creation succeeded. Some of the created SQL functions call each
' other at run time. funRetornaNivelIdNatReceita and funRetornaNivelIdNatDespesa call
' funRetornaNivel and the code-lookup functions, so those must exist in the same database before
' the composed functions are used. Global values such as mask width, unit code and movement year
' are written into the SQL text when it is built, so the objects must be recreated when those
' values change.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils

Partial Public Module modQuery

#Region "Functions Padrao PPA"

    Private Function fun_FC_RetornaNivel() As Boolean

        ' The drop result is ignored on purpose, so a first install where the function does not
        ' yet exist still proceeds to the create.
        glbSQL = "DROP FUNCTION dbo.funRetornaNivel"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
        End If
        'Função do Mvto 
        glbSQL = "DROP FUNCTION dbo.funRetornaNivel"
        If Not supCreateRecordset(glbSQL, 128, glbDatabaseMvto, glbDatabaseMvtoODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
        End If
        'Cria a nova função 
        glbSQL = "CREATE FUNCTION dbo.funRetornaNivel(@parCampo AS VARCHAR(45), @parNrNivelRetorno AS SMALLINT) RETURNS SMALLINT AS "
        ' The fragments are concatenated without separators, so each one relies on its own leading
        ' spaces to keep the T-SQL tokens apart.
        glbSQL = glbSQL & "BEGIN"
        glbSQL = glbSQL & "   DECLARE @LocIndCaracter   AS SMALLINT"
        glbSQL = glbSQL & "   DECLARE @LocContaNiveis   AS SMALLINT"
        ' Only up to ten characters of the selected segment are kept, and the segment must be
        ' numeric for the final CAST to succeed.
        glbSQL = glbSQL & "   DECLARE @LocConteudo      AS VARCHAR(10)"
        glbSQL = glbSQL & "   DECLARE @LocPonto         AS SMALLINT"
        'Inicializa variáveis
        glbSQL = glbSQL & "   SET @LocIndCaracter = 1"
        ' @LocPonto counts the current segment, starting at 1, and increases on every dot, so it
        ' always names the segment the current character belongs to.
        glbSQL = glbSQL & "   SET @LocPonto = 1"
        glbSQL = glbSQL & "   SET @LocConteudo = ''"
        glbSQL = glbSQL & "   WHILE @LocIndCaracter <= LEN(@parCampo)"
        glbSQL = glbSQL & "   BEGIN"
        'IDENTIFICA SE O PRÓXIMO DÍGITO É UM PONTO
        glbSQL = glbSQL & "        IF SUBSTRING(@parCampo, @LocIndCaracter, 1) = '.'"
        glbSQL = glbSQL & "        BEGIN"
        glbSQL = glbSQL & "           SET @LocPonto = @LocPonto + 1"
        glbSQL = glbSQL & "        END"
        glbSQL = glbSQL & "        ELSE"
        glbSQL = glbSQL & "        BEGIN"
        'VERIRICA SE É O LOCAL QUE REQUER SER FUNDAMENTADO
        glbSQL = glbSQL & "           IF @LocPonto = @parNrNivelRetorno"
        glbSQL = glbSQL & "              SET @LocConteudo = @LocConteudo + SUBSTRING(@parCampo, @LocIndCaracter, 1)"
        glbSQL = glbSQL & "        END"
        ' Stopping once past the requested segment avoids scanning the rest of the code. This
        ' check runs after the append, so the dot that opens the next segment is what ends the
        ' loop.
        glbSQL = glbSQL & "        IF @LocPonto > @parNrNivelRetorno"
        glbSQL = glbSQL & "           BREAK"

        glbSQL = glbSQL & "       SET @LocIndCaracter = @LocIndCaracter + 1"
        glbSQL = glbSQL & "   END"
        glbSQL = glbSQL & "   RETURN CAST(@LocConteudo AS SMALLINT) "
        glbSQL = glbSQL & "END"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
                fun_FC_RetornaNivel = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Maps a nature-of-revenue id to its code, returning an empty string rather than NULL when the
    ''' id is absent. That empty string then feeds funRetornaNivel as level 0.
    ''' </summary>
    Public Function fun_FC_RetornacdNaturezaReceita() As Boolean
        fun_FC_RetornacdNaturezaReceita = False
        glbSQL = "DROP FUNCTION dbo.funRetornacdNaturezaReceita"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
        End If

        glbSQL = "CREATE FUNCTION dbo.funRetornacdNaturezaReceita(@parIdNaturezaReceita AS INTEGER) RETURNS VARCHAR(50) AS BEGIN " & _
                    " RETURN COALESCE((SELECT TOP 1 cdNaturezaReceita FROM PPANaturezaReceita WHERE idNaturezaReceita = @parIdNaturezaReceita), '') " & _
                 "END"
        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
            fun_FC_RetornacdNaturezaReceita = True
        End If
    End Function

    Private Function fun_FC_RetornacdNivelContabil() As Boolean
        fun_FC_RetornacdNivelContabil = False
        'Apaga a função para poder recriar
        glbSQL = "DROP FUNCTION dbo.funRetornacdNivelContabil"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
        End If

        ' The cdContaContabil > 0 condition makes zero or negative account codes return the empty
        ' string, as if no row existed.
        glbSQL = "CREATE FUNCTION dbo.funRetornacdNivelContabil(@parcdContaContabil AS INTEGER) RETURNS VARCHAR(30) AS BEGIN " & _
                 "  RETURN COALESCE((SELECT TOP 1 cdNivelContabil FROM PPAPlanoConta WHERE cdContaContabil = @parcdContaContabil AND cdContaContabil > 0), '') " & _
                 "END"
        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
            fun_FC_RetornacdNivelContabil = True
        End If
    End Function


    ''' <summary>
    ''' Mirrors the revenue lookup for expense natures: it is created only in the planning database
    ''' and returns '' for an unknown id.
    ''' </summary>
    Public Function fun_FC_RetornacdNaturezaDespesa() As Boolean
        fun_FC_RetornacdNaturezaDespesa = False
        glbSQL = "DROP FUNCTION dbo.funRetornacdNaturezaDespesa"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
        End If

        glbSQL = "CREATE FUNCTION dbo.funRetornacdNaturezaDespesa(@parIdNaturezaDespesa AS INTEGER) RETURNS VARCHAR(50) AS BEGIN " & _
                    "  RETURN COALESCE((SELECT TOP 1 cdNaturezaDespesa FROM PPANaturezaDespesa WHERE idNaturezaDespesa = @parIdNaturezaDespesa), '') " & _
                 "END"
        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
            fun_FC_RetornacdNaturezaDespesa = True
        End If
    End Function



    Private Function fun_FC_RetornaNivelIdNatReceita() As Boolean
        fun_FC_RetornaNivelIdNatReceita = False

        glbSQL = "DROP FUNCTION dbo.funRetornaNivelIdNatReceita"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
        End If

        ' Composes the revenue code lookup with funRetornaNivel, so an unknown id yields 0. Both
        ' helpers must already exist in the planning database when this function is called.
        glbSQL = "CREATE FUNCTION dbo.funRetornaNivelIdNatReceita(@parIdNaturezaReceita AS INTEGER, @parNrNivelRetorno as SMALLINT) RETURNS SMALLINT AS BEGIN " & _
                 "  RETURN dbo.funRetornaNivel(dbo.funRetornacdNaturezaReceita(@parIdNaturezaReceita), @parNrNivelRetorno) " & _
                 "END"
        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
            fun_FC_RetornaNivelIdNatReceita = True
        End If
    End Function


    Private Function fun_FC_RetornaNivelIdNatDespesa() As Boolean
        fun_FC_RetornaNivelIdNatDespesa = False
        'Apaga a função para poder recriar
        glbSQL = "DROP FUNCTION dbo.funRetornaNivelIdNatDespesa"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
        End If

        'Cria a nova função 
        glbSQL = "CREATE FUNCTION dbo.funRetornaNivelIdNatDespesa(@parIdNaturezaDespesa AS INTEGER, @parNrNivelRetorno as SMALLINT) RETURNS SMALLINT AS BEGIN " & _
                 "  RETURN dbo.funRetornaNivel(dbo.funRetornacdNaturezaDespesa(@parIdNaturezaDespesa), @parNrNivelRetorno) " & _
                 "END"
        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
            fun_FC_RetornaNivelIdNatDespesa = True
        End If
    End Function

    Private Function fun_FC_RetornadsIdNatReceita() As Boolean
        fun_FC_RetornadsIdNatReceita = False
        glbSQL = "DROP FUNCTION dbo.funRetornadsIdNatReceita"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
        End If

        ' Returns the description in effect for the reference year. For each id, the latest change
        ' dated in or before that year is taken, and its description is returned only when that
        ' latest row has idSituacao = 0.
        glbSQL = "CREATE FUNCTION dbo.funRetornadsIdNatReceita (@parIdNaturezaReceita AS INTEGER, @parDtReferencia as DATETIME) RETURNS VARCHAR(60) AS "
        glbSQL = glbSQL & "BEGIN"
        glbSQL = glbSQL & "  RETURN COALESCE("
        glbSQL = glbSQL & "     (SELECT TOP 1 PPANaturezaReceitaOcorrencia.dsNaturezaReceita"
        glbSQL = glbSQL & "     FROM (SELECT tbSelecao.idNaturezaReceita, MAX(tbSelecao.dtAlteracao) as dtAlteracao"
        glbSQL = glbSQL & "        FROM PPANaturezaReceitaOcorrencia AS tbSelecao"
        ' Only the year is compared, so a change made at any date in the reference year counts.
        ' Example: a reference of 2 March still sees a change dated 30 December of the same year.
        glbSQL = glbSQL & "        WHERE YEAR(tbSelecao.dtAlteracao) <= YEAR(@parDtReferencia)"
        glbSQL = glbSQL & "        GROUP BY tbSelecao.idNaturezaReceita"
        glbSQL = glbSQL & "     ) OcorrenciasExercicioAtual"
        glbSQL = glbSQL & "     INNER JOIN PPANaturezaReceitaOcorrencia AS PPANaturezaReceitaOcorrencia ON"
        glbSQL = glbSQL & "        PPANaturezaReceitaOcorrencia.idNaturezaReceita = OcorrenciasExercicioAtual.idNaturezaReceita"
        glbSQL = glbSQL & "        AND PPANaturezaReceitaOcorrencia.dtAlteracao = OcorrenciasExercicioAtual.dtAlteracao"
        glbSQL = glbSQL & "     WHERE PPANaturezaReceitaOcorrencia.idSituacao = 0"
        glbSQL = glbSQL & "        AND PPANaturezaReceitaOcorrencia.idNaturezaReceita = @parIdNaturezaReceita)"
        ' When there is no qualifying change, or the latest change is not active, the revenue
        ' version returns NULL, unlike the expense version, which returns a space.
        glbSQL = glbSQL & "  , NULL) "
        glbSQL = glbSQL & "END"
        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
            fun_FC_RetornadsIdNatReceita = True
        End If
    End Function

    Private Function Fun_FC_EditaMascaraClassificacaoInstitucional() As Boolean
        ' Unlike most methods here, this one uses supExecutaSQL and installs only in the planning
        ' database.
        supExecutaSQL("DROP FUNCTION dbo.FC_EditaMascaraClassificacaoInstitucional", 128, glbDataBasePAODBC)
        ' A zero width would make every órgão segment unpadded, so 2 is used as the default. The
        ' value is written into the function text at creation, so later changes need a rebuild.
        If glbTamMascaraOrgao = 0 Then
            glbTamMascaraOrgao = 2
        End If
        ' Example with width 2, unit mask 3 and department mask 0: órgão '5' and unidade '3' give
        ' '05.003', with no department part. A value longer than its width makes REPLICATE receive
        ' a negative count and return NULL, which turns the whole result NULL.
        Return supExecutaSQL(" CREATE FUNCTION dbo.FC_EditaMascaraClassificacaoInstitucional(@orgao VARCHAR(2)" &
                             "                                                            , @unidade VARCHAR(5) " &
                             "                                                            , @departamento VARCHAR(5) " &
                             "                                                            , @exercicio INTEGER) " &
                             " RETURNS VARCHAR(10)" &
                             " AS" &
                             " BEGIN" &
                             "  DECLARE @resultado VARCHAR(10)" &
                             "  DECLARE @nrMascaraUnidade INTEGER" &
                             "  DECLARE @nrMascaraDepartamento INTEGER" &
                             " " &
                             "  SELECT @nrMascaraUnidade = nrMascaraUnidade, @nrMascaraDepartamento = nrMascaraDepartamento" &
                             "    FROM ParametrosPPA" &
                             "   WHERE dtVigencia = (SELECT MAX(dtVigencia) FROM ParametrosPPA WHERE YEAR(dtVigencia) <= @exercicio)" &
                             " " &
                             $" SET @resultado = REPLICATE('0',{glbTamMascaraOrgao}-LEN(@orgao)) + @orgao" &
                             "  IF (@nrMascaraUnidade>0) SET @resultado = @resultado + '.' + REPLICATE('0',@nrMascaraUnidade-LEN(@unidade)) + @unidade" &
                             "  IF (@nrMascaraDepartamento>0) SET @resultado = @resultado + '.' + REPLICATE('0',@nrMascaraDepartamento-LEN(@departamento)) + @departamento" &
                             " " &
                             "  RETURN @resultado" &
                             " END", 512, glbDataBasePAODBC)
    End Function

    ''' <summary>
    ''' Lays the digits of an unformatted code over a mask: each dot in the mask is copied, and
    ''' every other mask position consumes the next digit. Example: field '123456' with mask
    ''' '9.99.999' gives '1.23.456'.
    ''' </summary>
    Private Function fun_FC_EditaMascara() As Boolean
        'Default Function
        fun_FC_EditaMascara = False
        'Apaga a função para poder recriar
        glbSQL = "DROP FUNCTION dbo.FC_EditaMascara"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
        End If
        glbSQL = " CREATE FUNCTION dbo.FC_EditaMascara(@parCampoNaoEditado as varchar(20), @pardsMascara as varchar(20)) "
        glbSQL = glbSQL & " RETURNS VARCHAR(20)"
        glbSQL = glbSQL & " AS"
        glbSQL = glbSQL & " BEGIN"
        glbSQL = glbSQL & "  DECLARE @LocCampoEditado as VARCHAR(20)"
        glbSQL = glbSQL & "  DECLARE @LocContinuaLaco as SMALLINT"
        glbSQL = glbSQL & "  DECLARE @locIndicadorCampo As SMALLINT"
        glbSQL = glbSQL & "  DECLARE @locIndicadorMascara As SMALLINT"
        glbSQL = glbSQL & "  DECLARE @locRetorno AS SMALLINT"
        'RETIRA OS PONTOS
        glbSQL = glbSQL & "  IF PATINDEX('.', @parCampoNaoEditado) > 0"
        glbSQL = glbSQL & "     SET @parCampoNaoEditado = REPLACE( @parCampoNaoEditado, '.', '')"
        glbSQL = glbSQL & "  "
        glbSQL = glbSQL & "  SET @LocContinuaLaco = -1"
        glbSQL = glbSQL & "  SET @locIndicadorMascara = 1"
        glbSQL = glbSQL & "  SET @locIndicadorCampo = 1"
        glbSQL = glbSQL & "  SET @locCampoEditado =''"
        glbSQL = glbSQL & "  WHILE @LocContinuaLaco = -1 "
        glbSQL = glbSQL & "  BEGIN"
        glbSQL = glbSQL & "    "
        glbSQL = glbSQL & "     If SUBSTRING(@pardsMascara, @locIndicadorMascara, 1) = '.'"
        glbSQL = glbSQL & "     BEGIN"
        glbSQL = glbSQL & "        SET @locCampoEditado = @locCampoEditado + '.'"
        glbSQL = glbSQL & "     END"
        glbSQL = glbSQL & "     ELSE"
        glbSQL = glbSQL & "     BEGIN"
        ' Once the field is exhausted, SUBSTRING returns an empty string, so the remaining mask
        ' positions add nothing, but any dots left in the mask are still appended.
        glbSQL = glbSQL & "        SET @locCampoEditado = @locCampoEditado + SUBSTRING(@parCampoNaoEditado, @locIndicadorCampo, 1)"
        glbSQL = glbSQL & "        SET @locIndicadorCampo = @locIndicadorCampo + 1"
        glbSQL = glbSQL & "     END"
        glbSQL = glbSQL & "     SET @locIndicadorMascara = @locIndicadorMascara + 1"
        glbSQL = glbSQL & "         "
        glbSQL = glbSQL & "     IF @locIndicadorMascara > Len(@pardsMascara) "
        glbSQL = glbSQL & "        SET @LocContinuaLaco = 0 "
        glbSQL = glbSQL & "   "
        glbSQL = glbSQL & "     IF @locIndicadorMascara > Len(@pardsMascara) "
        glbSQL = glbSQL & "        SET @LocContinuaLaco = 0 "
        glbSQL = glbSQL & "  END"
        glbSQL = glbSQL & "  "
        ' Only one trailing dot is removed. Example: field '12' with mask '9.99.999' builds '1.2.'
        ' and returns '1.2'.
        glbSQL = glbSQL & "  IF RIGHT(@locCampoEditado, 1) = '.' "
        glbSQL = glbSQL & "     SET @locCampoEditado = LEFT(@locCampoEditado, LEN(@locCampoEditado) - 1)"
        glbSQL = glbSQL & " "
        glbSQL = glbSQL & "  RETURN @locCampoEditado"
        glbSQL = glbSQL & "  "
        glbSQL = glbSQL & " END"

        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
            fun_FC_EditaMascara = True
        End If
    End Function

    ''' <summary>
    ''' Same latest-active-description rule as the revenue version, keyed by expense nature id and
    ''' reference year.
    ''' </summary>
    Private Function fun_FC_RetornadsIdNatDespesa() As Boolean
        fun_FC_RetornadsIdNatDespesa = False
        glbSQL = "DROP FUNCTION dbo.funRetornadsIdNatDespesa"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
        End If

        glbSQL = "CREATE FUNCTION dbo.funRetornadsIdNatDespesa (@parIdNaturezaDespesa AS INTEGER, @parDtReferencia as DATETIME) RETURNS VARCHAR(60) AS "
        glbSQL = glbSQL & "BEGIN"
        glbSQL = glbSQL & "  RETURN COALESCE("
        glbSQL = glbSQL & "     (SELECT TOP 1 PPANaturezaDespesaOcorrencia.dsNaturezaDespesa"
        glbSQL = glbSQL & "     FROM (SELECT tbSelecao.idNaturezaDespesa, MAX(tbSelecao.dtAlteracao) as dtAlteracao"
        glbSQL = glbSQL & "        FROM PPANaturezaDespesaOcorrencia AS tbSelecao"
        glbSQL = glbSQL & "        WHERE YEAR(tbSelecao.dtAlteracao) <= YEAR(@parDtReferencia)"
        glbSQL = glbSQL & "        GROUP BY tbSelecao.idNaturezaDespesa"
        glbSQL = glbSQL & "     ) OcorrenciasExercicioAtual"
        glbSQL = glbSQL & "     INNER JOIN PPANaturezaDespesaOcorrencia AS PPANaturezaDespesaOcorrencia ON"
        glbSQL = glbSQL & "        PPANaturezaDespesaOcorrencia.idNaturezaDespesa = OcorrenciasExercicioAtual.idNaturezaDespesa"
        glbSQL = glbSQL & "        AND PPANaturezaDespesaOcorrencia.dtAlteracao = OcorrenciasExercicioAtual.dtAlteracao"
        glbSQL = glbSQL & "     WHERE PPANaturezaDespesaOcorrencia.idSituacao = 0"
        glbSQL = glbSQL & "        AND PPANaturezaDespesaOcorrencia.idNaturezaDespesa = @parIdNaturezaDespesa)"
        ' A missing or inactive description yields a single space rather than NULL, so callers
        ' concatenating it do not get a NULL result.
        glbSQL = glbSQL & "  , SPACE(1)) "
        glbSQL = glbSQL & "END"
        If supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
            fun_FC_RetornadsIdNatDespesa = True
        End If
    End Function

#End Region

#Region "DataView"

    ''' <summary>
    ''' Skips the whole rebuild and reports success when the exercise database's PPARETENCAO lacks
    ''' cdUnidadeGestora.
    ''' </summary>
    Private Function Fun_DATAVIEW_PPARETENCAO() As Boolean
        If fugExisteCampoTabela("cdUnidadeGestora", "PPARETENCAO", GARMETIX.Financeira.Dominio.enuBancoFinanceira.Exercicio) = False Then
            Return True
        End If
        supExecutaSQL("DROP VIEW DATAVIEW_PPARETENCAO", 128, glbDatabaseMvtoODBC)
        supExecutaSQL("DROP VIEW DATAVIEW_PPARETENCAO_TODA_SITUACAO", 128, glbDatabaseMvtoODBC)
        supExecutaSQL("DROP FUNCTION dbo.FC_PPARetencao", 128, glbDatabaseMvtoODBC)
        ' The loop builds three objects from one query body. Pass 1 is a view of active retentions
        ' up to the last day of the exercise, pass 2 is the same view without the situation
        ' filter, and pass 3 is an inline table function taking a reference date and a flag for
        ' all situations.
        For i As Integer = 1 To 3
            Dim sSQL As AutoStringBuilder
            If i = 1 Then
                sSQL = "CREATE VIEW DATAVIEW_PPARETENCAO AS"
            ElseIf i = 2 Then
                sSQL = "CREATE VIEW DATAVIEW_PPARETENCAO_TODA_SITUACAO AS"
            Else
                sSQL = "CREATE FUNCTION dbo.FC_PPARetencao(@dtReferencia DATETIME, @TodaSituacao SMALLINT) RETURNS TABLE AS RETURN "
                sSQL &= "("
            End If
            sSQL &= " SELECT A.* "
            sSQL &= $" FROM {glbPrefixoPPA}PPA.dbo.PPARETENCAO A "
            ' Keeps, for each unit and retention pair, only the row with the latest vigência at or
            ' before the cutoff. The unqualified dtVigencia in the subquery resolves to B, its
            ' innermost table.
            sSQL &= " WHERE  A.dtVigencia = (SELECT MAX(B.dtVigencia) "
            sSQL &= $"                          FROM {glbPrefixoPPA}PPA.dbo.PPARETENCAO B"
            sSQL &= "                         WHERE A.cdUnidadeGestora = B.cdUnidadeGestora "
            sSQL &= "                           AND A.cdRetencao = B.cdRetencao"
            If i = 1 OrElse i = 2 Then
                ' Views cannot take parameters, so the cutoff date is fixed into the view text
                ' when it is created.
                sSQL &= String.Format("                      AND dtVigencia <= {0}", GARMETIX.Financeira.Utils.FuncoesCalendario.FugObterUltimoDiaExercicioSQL())
            ElseIf i = 3 Then
                sSQL &= "                       AND dtVigencia <= @dtReferencia"
            End If
            sSQL &= "                       )"

            If i = 1 Then
                sSQL &= "   AND A.idSituacao = 0"
            ElseIf i = 3 Then
                ' With @TodaSituacao = 1, the comparison becomes idSituacao = idSituacao and no
                ' situation filter applies; any other value keeps only situation 0.
                sSQL &= "   AND A.idSituacao = (CASE WHEN @TodaSituacao = 1 Then idSituacao ELSE 0 END)"
                sSQL &= ")"
            End If
            ' The method returns at the first failed create, so objects built in earlier passes
            ' remain while later ones stay dropped.
            If supExecutaSQL(sSQL, 512, glbDatabaseMvtoODBC) = False Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Function fun_DATAVIEW_PPARATEIORETENCAO() As Boolean
        ' The 1=2 condition returns no rows; the query only probes whether PPARATEIORETENCAO
        ' exists in the planning database. If the probe fails, there is nothing to build and the
        ' method reports success.
        glbSQL = "SELECT * FROM PPARATEIORETENCAO where 1=2"
        If Not supCreateRecordset(glbSQL, 128, glbDataBasePA, glbDataBasePAODBC, cTpSQLSybaseSQLServer, glbPlataforma) Then
            fun_DATAVIEW_PPARATEIORETENCAO = True
            Exit Function
        End If

        glbSQL = "DROP VIEW DATAVIEW_PPARATEIORETENCAO"
        supExecutaSQL(glbSQL, 128, glbDatabaseMvtoODBC)
        'apaga a modelagem antiga ---------------------------------------------------------------------------
        glbSQL = "DROP FUNCTION FC_PPARATEIORETENCAO"
        supExecutaSQL(glbSQL, 128, glbDataBasePAODBC)
        '----------------------------------------------------------------------------------------------------
        For i As Short = 1 To 2
            If i = 1 Then
                glbSQL = "CREATE VIEW DATAVIEW_PPARATEIORETENCAO AS"
            Else
                glbSQL = "CREATE FUNCTION FC_PPARateioRetencao(@dtReferencia DATETIME) RETURNS TABLE AS RETURN"
                glbSQL = glbSQL & "("
            End If

            glbSQL = glbSQL & " SELECT Rateio.* "
            glbSQL = glbSQL & "   FROM " & glbPrefixoPPA & "PPA.dbo.PPARATEIORETENCAO Rateio"
            ' Allocation rows are joined to the retention version with the same date, so only
            ' allocations belonging to the selected vigência survive.
            glbSQL = glbSQL & "  INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPARetencao Retencao ON Retencao.cdRetencao = Rateio.cdRetencao AND Retencao.dtVigencia = Rateio.dtVigencia"
            glbSQL = glbSQL & "  WHERE Retencao.dtVigencia = (SELECT MAX(B.dtVigencia) "
            glbSQL = glbSQL & "                                 FROM " & glbPrefixoPPA & "PPA.dbo.PPARETENCAO B "
            If i = 1 Then
                glbSQL = glbSQL & "                             WHERE year(B.dtVigencia) <= " & Year(VariaveisGlobais.glbDtMovimento) & " "
            Else
                glbSQL = glbSQL & "                             WHERE B.dtVigencia <= @dtReferencia"
            End If
            glbSQL = glbSQL & "                                  And Retencao.cdRetencao = B.cdRetencao "
            glbSQL = glbSQL & "                                  And Retencao.cdUnidadeGestora = B.cdUnidadeGestora"
            glbSQL = glbSQL & "                              )"
            glbSQL = glbSQL & "   AND Retencao.idSituacao = 0"
            ' The unit code glbCdUgCriacao is written into the object text at creation time and is
            ' not a run-time parameter.
            glbSQL = glbSQL & "   AND Retencao.cdUnidadeGestora = " & glbCdUgCriacao

            ' A failure at either step leaves the function result at False through Exit Function.
            If i = 1 Then
                If Not supExecutaSQL(glbSQL, 0, glbDatabaseMvtoODBC) Then
                    Exit Function
                End If
            Else
                ' The closing parenthesis is added only for the table function, matching the "("
                ' opened after RETURN.
                glbSQL = glbSQL & ")"
                If Not supExecutaSQL(glbSQL, 0, glbDataBasePAODBC) Then
                    Exit Function
                End If
            End If
        Next

        fun_DATAVIEW_PPARATEIORETENCAO = True
    End Function

#End Region

End Module

' General helpers shared through a partial module: configuration flags derived from global
' settings and the exercise year, cleanup of orphan user-group and permission rows, navigation of
' linked Movimento rows, dropping default constraints, replicating institution data across yearly
' databases, and field validation. Nearly every routine reads or writes module-wide globals such
' as glbSQL, glbExercicio and the open database handles, so results depend on which databases are
' already open. The related-sequence lookup always climbs to the root of a chain of Movimento rows
' before collecting its descendants, which fixes the order of the final list.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP
Imports GARMETIX.Financeira.Dominio.CP

Partial Public Module modFuncoesGerais

    ''' <summary>
    ''' True only when the payment-document mode is liquidation and either the UF is PR, or the
    ''' exercise is 2016 or later and the UF is neither PA nor RO. Example: exercise 2015 in PR
    ''' gives True; 2016 in PA gives False.
    ''' </summary>
    Function fugUtilizaDoctoLiquidacaoTCEPR() As Boolean

        fugUtilizaDoctoLiquidacaoTCEPR = glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao _
        AndAlso ((glbExercicio >= 2016 AndAlso glbUFPrefeitura <> "PA" AndAlso glbUFPrefeitura <> "RO") OrElse glbUFPrefeitura = "PR")

    End Function

    ''' <summary>
    ''' Same liquidation-mode check, but limited only by the exercise year, with no UF exceptions.
    ''' </summary>
    Function fugUtilizaDocumentoLiquidacao() As Boolean

        fugUtilizaDocumentoLiquidacao = glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoLiquidacao AndAlso glbExercicio >= 2016

    End Function

    ''' <summary>
    ''' Removes orphan links in a fixed chain; each next DELETE runs only when the previous call
    ''' reports success. Group memberships are pruned first so the later type 1 deletes, which test
    ''' membership in GrupoUsuarios_Usuario, see the already cleaned link table.
    ''' </summary>
    Sub subExcluiPermissoesOrfaos()
        ' The target connection depends on the entry system; only the IACETIL comparison ignores
        ' case.
        Dim glbDatabase As DAODatabase

        If SISTEMA_ENTRADA = "ORcetil" Then
            glbDatabase = glbDataBaseORODBC
        ElseIf SISTEMA_ENTRADA = "CPcetil" Then
            glbDatabase = glbDataBaseCPODBC
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbDatabase = glbDataBaseSTODBC
        ElseIf UCase(SISTEMA_ENTRADA) = "IACETIL" Then
            glbDatabase = glbDataBaseIAODBC
        End If

        ' Memberships whose user no longer exists.
        glbSQL = "DELETE FROM GrupoUsuarios_Usuario"
        glbSQL = glbSQL & "  WHERE NOT EXISTS( SELECT cdUsuario"
        glbSQL = glbSQL & "                    FROM USUARIO"
        glbSQL = glbSQL & "                    WHERE USUARIO.cdUsuario = GrupoUsuarios_Usuario.cdUsuario)"
        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabase, tpReadOnly, glbPlataforma)) = 0 Then
            ' Memberships whose group no longer exists.
            glbSQL = "DELETE FROM GrupoUsuarios_Usuario"
            glbSQL = glbSQL & " WHERE NOT EXISTS( SELECT cdGrupoUsuarios"
            glbSQL = glbSQL & "                   FROM GrupoUsuarios"
            glbSQL = glbSQL & "                   WHERE GrupoUsuarios.cdGrupoUsuarios = GrupoUsuarios_Usuario.cdGrupoUsuarios)"

            If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabase, tpReadOnly, glbPlataforma)) = 0 Then
                ' Type 1 rows are user-level: a user's denied permissions go once that user has no
                ' group membership left.
                glbSQL = "DELETE FROM PermissaoNegada"
                glbSQL = glbSQL & " WHERE tpPermissao = 1"
                glbSQL = glbSQL & "       AND NOT EXISTS( SELECT cdUsuario"
                glbSQL = glbSQL & "                       FROM GrupoUsuarios_Usuario"
                glbSQL = glbSQL & "                       WHERE GrupoUsuarios_Usuario.cdUsuario = PermissaoNegada.cdUsuario)"

                If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabase, tpReadOnly, glbPlataforma)) = 0 Then
                    glbSQL = "DELETE FROM PermissaoGravacaoExclusao "
                    glbSQL = glbSQL & " WHERE tpPermissao = 1 "
                    glbSQL = glbSQL & "       AND NOT EXISTS( SELECT cdUsuario "
                    glbSQL = glbSQL & "                       FROM GrupoUsuarios_Usuario "
                    glbSQL = glbSQL & "                       WHERE GrupoUsuarios_Usuario.cdUsuario = PermissaoGravacaoExclusao.cdUsuario)"

                    If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabase, tpReadOnly, glbPlataforma)) = 0 Then
                        ' For type 1 access hours the user code is stored in the cdGrupoUsuario
                        ' column, so the match compares against that column.
                        glbSQL = "DELETE FROM HorarioAcesso "
                        glbSQL = glbSQL & " WHERE tpHorarioAcesso = 1 "
                        glbSQL = glbSQL & "       AND NOT EXISTS( SELECT cdUsuario "
                        glbSQL = glbSQL & "                       FROM GrupoUsuarios_Usuario "
                        glbSQL = glbSQL & "                       WHERE GrupoUsuarios_Usuario.cdUsuario= HorarioAcesso.cdGrupoUsuario)"

                        If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabase, tpReadOnly, glbPlataforma)) = 0 Then
                            ' Type 2 rows are group-level and keep the group code in cdUsuario;
                            ' they are removed when that group is gone.
                            glbSQL = "DELETE FROM PermissaoNegada "
                            glbSQL = glbSQL & " WHERE tpPermissao = 2 "
                            glbSQL = glbSQL & "       AND NOT EXISTS( SELECT cdGrupoUsuarios "
                            glbSQL = glbSQL & "                       FROM GrupoUsuarios "
                            glbSQL = glbSQL & "                       WHERE GrupoUsuarios.cdGrupoUsuarios = PermissaoNegada.cdUsuario)"

                            If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabase, tpReadOnly, glbPlataforma)) = 0 Then
                                glbSQL = "DELETE FROM PermissaoGravacaoExclusao "
                                glbSQL = glbSQL & " WHERE tpPermissao = 2 "
                                glbSQL = glbSQL & "       AND NOT EXISTS( SELECT cdGrupoUsuarios "
                                glbSQL = glbSQL & "                       FROM GrupoUsuarios "
                                glbSQL = glbSQL & "                       WHERE GrupoUsuarios.cdGrupoUsuarios = PermissaoGravacaoExclusao.cdUsuario)"

                                If (Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabase, tpReadOnly, glbPlataforma)) = 0 Then
                                    glbSQL = "DELETE FROM HorarioAcesso "
                                    glbSQL = glbSQL & " WHERE tpHorarioAcesso = 2 "
                                    glbSQL = glbSQL & "       AND NOT EXISTS( SELECT cdGrupoUsuarios "
                                    glbSQL = glbSQL & "                       FROM GrupoUsuarios "
                                    glbSQL = glbSQL & "                       WHERE GrupoUsuarios.cdGrupoUsuarios = HorarioAcesso.cdGrupoUsuario)"

                                    If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabase, tpReadOnly, glbPlataforma) Then
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Writes the content as a single line followed by a line break, replacing any existing file,
    ''' because Output mode truncates it. FreeFile6 supplies a file number not currently in use.
    ''' </summary>
    Sub SaveStringToFile(parArquivoComDiretorio As String, parConteudo As String)

        Dim x As Short
        x = VB6FileMethods.FreeFile6(0)

        VB6FileMethods.FileOpen6(x, parArquivoComDiretorio, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        VB6FileMethods.FilePrintLine6(x, parConteudo)
        VB6FileMethods.FileClose6(x)
    End Sub

    Sub SugMensagemCadastrosUGDescentralizada()
        ' Tells the user that maintenance is not allowed for decentralised management units, so
        ' the screen stays read-only.
        supSMsgBox("Esta funcionalidade não permite manutenções em Unidades Gestoras Descentralizadas e por este motivo a mesma ficará disponível apenas para consulta das informações.", vbInformation)
    End Sub

    ''' <summary>
    ''' True when the creating unit's own row has idFormaContabilizacao = 2. Val turns
    ''' glbCdUgCriacao into a number, so text with no leading digits becomes 0.
    ''' </summary>
    Function fugUGCriacaoDescentralizada() As Boolean

        fugUGCriacaoDescentralizada = supExisteSQL("" _
                                    & "SELECT cdUnidadeGestora FROM UnidadeGestora" _
                                    & " WHERE cdUnidadeGestora = " & Val(glbCdUgCriacao) _
                                    & " AND idFormaContabilizacao = 2", _
                                    512, glbDatabaseMvtoODBC)

    End Function

    ''' <summary>
    ''' Climbs to the top-most ancestor through nrSequenciaSistema, overwriting the ByRef argument
    ''' at each step. A row qualifies only if its type is 460 to 465, or if it has a non-restos
    ''' reversal child of type 464 or 465. Example: 100 points to 80, and 80 points to 0, so the
    ''' argument ends as 80. A unit code of 9999 means every unit.
    ''' </summary>
    Private Sub subProcuraPaisSequenciaRazaoDetalhado(ByRef parNrSequencia As Integer, parCdUG As Short, Optional parIncluiClausulaNoLock As Boolean = False)

        Dim vRecordset As DAORecordset
        Dim vSQL As String

        vSQL = "SELECT nrSequenciaSistema, inMovimentoRestos "
        ' NOLOCK lets SQL Server read without waiting on locks held by other transactions.
        vSQL = vSQL & "  FROM Movimento " & IIf(parIncluiClausulaNoLock, "(NOLOCK)", "")
        vSQL = vSQL & " WHERE nrSequencia = " & parNrSequencia
        If parCdUG <> 9999 Then
            vSQL = vSQL & "   AND cdUnidadeGestora = " & parCdUG
        End If
        vSQL = vSQL & "   AND (cdTipoMovimento in (460,461,462,463,464,465) OR "
        ' The subquery yields 1 when such a reversal child exists and NULL otherwise, and NULL = 1
        ' is never true.
        vSQL = vSQL & "        (SELECT TOP 1 1 FROM Movimento M"
        vSQL = vSQL & "          WHERE M.nrSequenciaSistema = Movimento.nrSequencia"
        vSQL = vSQL & "            AND M.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        vSQL = vSQL & "            AND M.inMovimentoRestos = 0"
        vSQL = vSQL & "            AND M.cdTipoMovimento in (464,465)"
        vSQL = vSQL & "            AND M.idEstorno = 1) = 1)"

        If supCreateRecordset(vSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpForwardOnly, glbPlataforma, vRecordset) Then

            If vRecordset.EOF Then
                vRecordset.Close()
            Else
                ' Climbing stops at a zero link, at a restos row, or at a row that points to
                ' itself; the self check keeps that last case from recursing forever.
                If vRecordset.Fields("nrSequenciaSistema").Value > 0 _
                And vRecordset.Fields("inMovimentoRestos").Value = 0 _
                And vRecordset.Fields("nrSequenciaSistema").Value <> parNrSequencia Then
                    parNrSequencia = vRecordset.Fields("nrSequenciaSistema").Value
                    subProcuraPaisSequenciaRazaoDetalhado(parNrSequencia, parCdUG, parIncluiClausulaNoLock)
                End If
                vRecordset.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Depth-first collection of descendant sequences into a comma-separated string. Because restos
    ''' rows sort first, meeting one, or meeting the row itself, leaves this level before any
    ''' sibling is added. Example: children 101 and 102 (restos) add nothing; children 101 and 103,
    ''' neither restos, append 101, then all of 101's children, then 103.
    ''' </summary>
    Private Sub subProcuraFilhosSequenciaRazaoDetalhado(ByVal nrSequencia As Integer, ByVal parCdUG As Short, ByRef parnrSequencias As String, Optional parIncluiClausulaNoLock As Boolean = False)

        Dim vRecordset As DAORecordset
        Dim vSQL As String

        vSQL = "SELECT nrSequencia, cdUnidadeGestora, inMovimentoRestos "
        vSQL = vSQL & " FROM Movimento" & IIf(parIncluiClausulaNoLock, "(NOLOCK)", "")
        vSQL = vSQL & " WHERE nrSequenciaSistema = " & (nrSequencia)
        If parCdUG <> 9999 Then
            vSQL = vSQL & " AND cdUnidadeGestora = " & parCdUG
        End If
        ' DESC puts restos rows (True) ahead of ordinary ones, so the exit test below sees them
        ' first.
        vSQL = vSQL & " ORDER BY inMovimentoRestos DESC"

        If supCreateRecordset(vSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, tpForwardOnly, glbPlataforma, vRecordset) Then

            If vRecordset.EOF Then
                vRecordset.Close()
            Else
                While Not vRecordset.EOF
                    ' Or evaluates both sides; inMovimentoRestos is used directly as a Boolean.
                    If vRecordset.Fields("inMovimentoRestos").Value Or (vRecordset.Fields("inMovimentoRestos").Value = False And vRecordset.Fields("nrSequencia").Value = (nrSequencia)) Then
                        vRecordset.Close()
                        Exit Sub
                    End If
                    ' A comma is added only when the list already holds something, so the first
                    ' entry has no leading separator.
                    If Trim(parnrSequencias) <> "" Then
                        parnrSequencias = parnrSequencias & ","
                    End If
                    parnrSequencias = parnrSequencias & vRecordset.Fields("nrSequencia").Value
                    ' The child's own unit is passed down, so deeper levels filter by that unit
                    ' even when the caller asked for 9999.
                    subProcuraFilhosSequenciaRazaoDetalhado(vRecordset.Fields("nrSequencia").Value, vRecordset.Fields("cdUnidadeGestora").Value, parnrSequencias, parIncluiClausulaNoLock)
                    vRecordset.MoveNext()
                End While
                vRecordset.Close()
            End If
        End If

    End Sub

    ''' <summary>
    ''' With linking enabled, finds the root first and then appends its descendants, giving for
    ''' example "80,100,101". Otherwise the given sequence is returned alone, converted to text. The
    ''' root search receives a copy, leaving parNrSequencia unchanged.
    ''' </summary>
    Public Function fugRetornaSequenciasRelacionadasRazaoDetalhado(parNrSequencia As Integer, parCdUnidadeGestora As Short, parRetornaLancamentoVinculado As Boolean, Optional parIncluiClausulaNoLock As Boolean = False) As String

        Dim vnrSequencia As Integer
        Dim vnrSequencias As String = ""

        If parRetornaLancamentoVinculado Then
            vnrSequencia = parNrSequencia
            subProcuraPaisSequenciaRazaoDetalhado(vnrSequencia, parCdUnidadeGestora, parIncluiClausulaNoLock)
            ' The root leads the list, so the child search starts with a non-empty string and
            ' prefixes each child with a comma.
            vnrSequencias = vnrSequencia
            subProcuraFilhosSequenciaRazaoDetalhado(vnrSequencia, parCdUnidadeGestora, vnrSequencias, parIncluiClausulaNoLock)
            fugRetornaSequenciasRelacionadasRazaoDetalhado = vnrSequencias
        Else
            fugRetornaSequenciasRelacionadasRazaoDetalhado = parNrSequencia
        End If

        Return fugRetornaSequenciasRelacionadasRazaoDetalhado
    End Function

    ''' <summary>
    ''' Finds SQL Server default constraints (xtype 'D') bound to the named column through the
    ''' legacy catalog views, then drops each one by name. Apostrophes are doubled in the lookup
    ''' literals. The function always returns True.
    ''' </summary>
    Function fugRemoveDependenciaDefault(parnmTabela As String, parnmCampo As String, parBanco As enuBancoFinanceira) As Boolean

        Dim rs As New RecordSetFinanceira
        Dim Sql As RecordSetFinanceira = New RecordSetFinanceira
        Dim SqlRemove As String

        SqlRemove = "SELECT SYSOBJECTS.NAME FROM SYSOBJECTS INNER JOIN SYSCONSTRAINTS "
        SqlRemove += "ON SYSOBJECTS.ID = SYSCONSTRAINTS.CONSTID AND SYSOBJECTS.XTYPE = 'D' "
        SqlRemove += "INNER JOIN SYSCOLUMNS ON SYSCOLUMNS.ID = SYSCONSTRAINTS.ID AND SYSCOLUMNS.COLID = SYSCONSTRAINTS.COLID "
        SqlRemove &= "WHERE SYSCONSTRAINTS.ID = OBJECT_ID('" & Replace(parnmTabela, "'", "''") & "') "
        SqlRemove &= "AND SYSCOLUMNS.NAME IN ('" & Replace(parnmCampo, "'", "''") & "') "
        rs.setSQL(SqlRemove, parBanco)
        rs.Exec()

        While Not rs.EOF
            Sql.setSQL("ALTER TABLE " & parnmTabela & " DROP CONSTRAINT " & rs("Name"), parBanco)
            Sql.Exec()

            rs.MoveNext()
        End While


        Return True

    End Function

    ''' <summary>
    ''' Copies institution type and CNPJ from the planning unit record valid on parDtVigencia into
    ''' Parametros for each exercise from that date's year up to, but not including, the next
    ''' vigência year. Only the creating unit is replicated; any other unit returns True at once.
    ''' The result stays False when the LOA database cannot be opened, when no planning row is
    ''' found, or when a required update fails.
    ''' </summary>
    Function fugReplicaCadastroDadosInstituicao(parCdUnidadeGestora As Short, parDtVigencia As Date) As Boolean

        Dim vSQL As String
        Dim vRecordsetPA As DAORecordset

        Dim vAbriuBancoLOA As Boolean

        Dim vExercicioParametros As Short
        Dim vExercicioLoop As Short

        vSQL = ""

        If parCdUnidadeGestora <> glbCdUgCriacao Then
            fugReplicaCadastroDadosInstituicao = True
            Exit Function
        End If

        ' Remembers whether this call opened the LOA database, so only this call closes it again.
        If glbBancoLOAAberto = 0 Then
            vAbriuBancoLOA = True
            If Not funAbreBancoDadosSQL_LOA(0, 0) Then
                Exit Function
            End If
        End If

        ' Only a record whose date equals parDtVigencia exactly is used.
        vSQL = "SELECT idTipoInstituicao, nrCNPJ FROM PPAUnidadeGestora WHERE cdUnidadeGestora = " & glbCdUgCriacao & " AND dtVigencia = " & funSQLAjustaData(parDtVigencia)
        If supConsultaSQL(vSQL, 0, glbDataBasePAODBC, vRecordsetPA) Then
            If Not vRecordsetPA.EOF Then

                Dim vIdTipoInstituicao As Short = vRecordsetPA.Fields("idTipoInstituicao").Value
                Dim vNrCNPJ As Double = vRecordsetPA.Fields("nrCNPJ").Value

                vRecordsetPA.Close()

                ' Zero means no later vigência exists, so there is no upper year limit.
                vExercicioParametros = 0
                vSQL = "SELECT MIN(dtVigencia) dtVigencia FROM PPAUnidadeGestora WHERE cdUnidadeGestora = " & parCdUnidadeGestora & " AND dtVigencia > " & funSQLAjustaData(parDtVigencia)
                If supConsultaSQL(vSQL, 0, glbDataBasePAODBC, vRecordsetPA) Then

                    If Not vRecordsetPA.EOF Then
                        ' MIN over no rows still returns one row holding NULL, hence the null
                        ' test.
                        If Not IsNull(vRecordsetPA.Fields("dtVigencia").Value) Then
                            vExercicioParametros = Year(vRecordsetPA.Fields("dtVigencia").Value)
                        End If
                    End If
                    vRecordsetPA.Close()

                    ' Each two-digit loop value gets the century of the movement date's year.
                    ' Example: movement year 2023 with vigência 2022, next vigência 2025 and
                    ' exercise 2023 updates 2022 and 2024 here, while 2023 is left to the step
                    ' after the loop.
                    For vExercicioLoop = 0 To 99

                        If Val(Left(Year(VariaveisGlobais.glbDtMovimento), 2) & VB6Methods.Format6(vExercicioLoop, "00", 0, 0)) >= Year(parDtVigencia) _
                                And (vExercicioParametros = 0 Or vExercicioParametros > Val(Left(Year(VariaveisGlobais.glbDtMovimento), 2) & VB6Methods.Format6(vExercicioLoop, "00", 0, 0))) _
                                And Val(Left(Year(VariaveisGlobais.glbDtMovimento), 2) & VB6Methods.Format6(vExercicioLoop, "00", 0, 0)) <> glbExercicio Then

                            vSQL = "UPDATE Parametros "
                            vSQL = vSQL & " SET idTipoInstituicao = " & vIdTipoInstituicao
                            vSQL = vSQL & "   , NrCGCPrefeitura = " & vNrCNPJ

                            ' A year's database is used only when no error was recorded for it;
                            ' failing that update aborts the whole function.
                            If glbErroBancoCPC(vExercicioLoop) = 0 Then
                                If Not supExecutaSQL(vSQL, 0, glbDataBaseCPCODBC(vExercicioLoop)) Then Exit Function

                                ' The yearly IA database name drops the last character of the PPA
                                ' prefix and appends the loop number as is, without zero padding.
                                ' The result of this update does not stop the loop.
                                vSQL = "UPDATE " & Mid(glbPrefixoPPA, 1, (VB6Methods.Len6(glbPrefixoPPA) - 1)) & vExercicioLoop & "_IAJalbenia.dbo.Parametros "
                                vSQL = vSQL & " SET idTipoInstituicao = " & vIdTipoInstituicao
                                vSQL = vSQL & "   , NrCGCPrefeitura = " & vNrCNPJ
                                supExecutaSQL(vSQL, 128, glbDataBaseCPODBC)

                            End If
                        End If
                    Next vExercicioLoop

                    ' The current exercise is updated on the main connection only when no later
                    ' vigência exists or that vigência falls after the exercise.
                    If vExercicioParametros = 0 Or vExercicioParametros > glbExercicio Then
                        vSQL = "UPDATE Parametros "
                        vSQL = vSQL & " SET idTipoInstituicao = " & vIdTipoInstituicao
                        vSQL = vSQL & "   , NrCGCPrefeitura = " & vNrCNPJ

                        If Not supExecutaSQL(vSQL, 0, glbDataBaseCPODBC) Then Exit Function

                        vSQL = "UPDATE " & glbPrefixoSql & "IAJalbenia.dbo.Parametros "
                        vSQL = vSQL & " SET idTipoInstituicao = " & vIdTipoInstituicao
                        vSQL = vSQL & "   , NrCGCPrefeitura = " & vNrCNPJ
                        supExecutaSQL(vSQL, 0, glbDataBaseCPODBC)

                    End If

                    ' Closes the LOA database only if this call opened it; a failed close leaves
                    ' the result False.
                    If vAbriuBancoLOA Then
                        If Not funFechaBancoDadosSQL_LOA() Then Exit Function
                    End If

                    fugReplicaCadastroDadosInstituicao = True

                End If

            End If
        End If

    End Function

    ''' <summary>
    ''' Builds a 19-character text from the creation date (style 103) and time (style 108) of the
    ''' PPAPlanoConta table and stores it as the global hash key. If the query fails, the
    ''' transaction is rolled back and the key keeps its previous value.
    ''' </summary>
    Sub sugCalculaChaveHash()

        Dim vRecordset As DAORecordset

        If Not supCreateRecordset("" _
                                 & " SELECT CAST(CONVERT(VARCHAR(10),(SELECT TOP 1 create_date FROM sys.tables WHERE name like 'PPAPlanoConta'),103)+' '+ " _
                                 & "             CONVERT(VARCHAR(10),(SELECT TOP 1 create_date FROM sys.tables WHERE name like 'PPAPlanoConta'),108) AS VARCHAR(19)) as Campo ", 512, glbDataBasePA, glbDataBasePAODBC, tpForwardOnly, glbPlataforma, vRecordset) Then
            Call sugRollback()
            Exit Sub
        End If

        VariaveisGlobais.glbChaveHash = vRecordset.Fields("Campo").Value

        vRecordset.Close()

    End Sub

    ''' <summary>
    ''' Checks run in order: an empty value first, then a test by data type. Currency counts as
    ''' missing at zero, a date when it is not a valid date, and a string when it is empty. Other
    ''' types treat 999999 as unknown only for elements 81 and 82, and send 0 to
    ''' funIdCampoValorZeroInvalido. Any exception shows the translated error and returns False.
    ''' </summary>
    Function funIdCampoNaoInformado(paridElementoComum As Integer, parCampo As clsContainerField) As Boolean

        'Funcao que verifica o conteudo do campo. O conteudo pode ser inválido
        'pelos seguintes motivos.
        '1. Nenhuma informação no campo
        '2. valor zerado
        '3. codigo indicando desconhecido

        funIdCampoNaoInformado = False

        Try

            If VB6VariantMethods.IsEmpty6(parCampo.Value) Then
                funIdCampoNaoInformado = True
                Exit Function
            End If

            Select Case parCampo.DataType
                Case enuContainerDataType.tpCurrency
                    If parCampo.AsCurrency = 0 Then
                        funIdCampoNaoInformado = True
                        Exit Function
                    End If
                Case enuContainerDataType.tpDate
                    If Not VB6Methods.IsDate6(parCampo.Value) Then
                        funIdCampoNaoInformado = True
                        Exit Function
                    End If
                Case enuContainerDataType.tpString
                    If parCampo.AsString = "" Then
                        funIdCampoNaoInformado = True
                        Exit Function
                    End If
                Case Else
                    ' These are two separate tests; 999999 and 0 cannot both hold, so at most one
                    ' sets the result.
                    If parCampo.AsInteger = 999999 And (paridElementoComum = 81 Or paridElementoComum = 82) Then
                        funIdCampoNaoInformado = True
                    End If

                    If parCampo.AsInteger = 0 Then
                        funIdCampoNaoInformado = funIdCampoValorZeroInvalido(paridElementoComum)
                    End If
            End Select

        Catch objException As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Decides whether 0 is a missing value for an element. For elements 20, 44 and 116, 0 is
    ''' accepted when the lookup for code 0 returns a description. Element 53 depends on the Audesp
    ''' and department settings, element 21 on the application setting, and 81, 82, 135 and 145
    ''' always accept 0. Every other element rejects 0.
    ''' </summary>
    Private Function funIdCampoValorZeroInvalido(paridElementoComum As Integer) As Boolean

        Select Case paridElementoComum
            Case 20
                funIdCampoValorZeroInvalido = funBuscaFonteRecurso(0, False, True, 0, "") = ""
            Case 44
                funIdCampoValorZeroInvalido = funBuscaSubPrograma(0, False, 0) = ""
            Case 81, 82
                funIdCampoValorZeroInvalido = False
            Case 53
                If glbUsaAudesp OrElse Not glbUsaDepartamento Then
                    funIdCampoValorZeroInvalido = False
                Else
                    funIdCampoValorZeroInvalido = True
                End If
            Case 116
                funIdCampoValorZeroInvalido = funBuscaUG(0, False, "") = ""
            Case 135
                funIdCampoValorZeroInvalido = False
            Case 145
                funIdCampoValorZeroInvalido = False
            Case 21
                If glbidUtilizaAplicacao = enuidAplicacao.naoUtiliza Then
                    funIdCampoValorZeroInvalido = False
                Else
                    funIdCampoValorZeroInvalido = True
                End If
            Case Else
                funIdCampoValorZeroInvalido = True
        End Select

    End Function
    ''' <summary>
    ''' Rounds by formatting to the given number of decimals and parsing the text back. Example:
    ''' 12.3456 with 2 decimals becomes 12.35.
    ''' </summary>
    Function funArredondarPerc(parValor As Double, parnrDecimais As Short) As Decimal

        funArredondarPerc = CDec(FormatNumber(parValor, parnrDecimais))

    End Function

    ''' <summary>
    ''' Truncates rather than rounds: formats with eight decimals and keeps the text up to the comma
    ''' plus PDecimais characters. Example with a comma decimal separator: 1234.56789 and 2 gives
    ''' "1.234,56", which CDec reads as 1234.56.
    ''' </summary>
    Private Function funTruncaDecimal(pValor As Double, PDecimais As Byte) As Decimal

        funTruncaDecimal = CDec(Mid(VB6Methods.Format6(pValor, "#,##0.00000000", 0, 0), 1, InStr(VB6Methods.Format6(pValor, "#,##0.00000000", 0, 0), ",") + PDecimais))
    End Function


End Module

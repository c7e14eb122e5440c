' Loads the exported tables of an import package and prepares them for display.
' subInsereTabelaLista adds one row per table to the shared glfListaTabelas list.
' funGetDadosImportacao walks that list, extracts each ".expdad" entry from glfArquivoZip and
' loads it into a container, then stores that container in the module-level variable for its
' functionality. subInicializaPrincipal then rebuilds glfDadosImportacao as a summary with one row
' per loaded functionality and its record count. funAjustaEstruturaProtocolos runs inside one
' transaction and rewrites cdProtocoloIdentificacao in a fixed set of tables, so that protocols
' are not shared by different keys.
Option Explicit On

Imports SULibrary
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Partial Public Class clsAtualizaInformacoes

    ''' <summary>
    ''' Appends one entry to glfListaTabelas. funGetDadosImportacao later reads nmTabelaZip,
    ''' nmTabela and inFuncionalidade back from these entries. Empty optional strings fall back to
    ''' defaults derived from parnmTabela; the other fields are stored exactly as passed.
    ''' </summary>
    Private Sub subInsereTabelaLista(parnmTabela As String, paridDataBase As enuBancoFinanceira, Optional parSQLSelect As String = "",
                        Optional parSQLDelete As String = "", Optional parCamposChave As String = "",
                        Optional paridServico As enumContainerDBServico = enumContainerDBServico.enuInsert,
                        Optional parCamposUpdate As String = "",
                        Optional parCamposAdicionais As String = "",
                        Optional parInFuncionalidade As enuFuncionalidade = Nothing,
                        Optional parAtualizaId As Boolean = True, Optional parNmTabelaZip As String = "")
        ' Insert adds a new row, and the FieldByName writes that follow fill that row, so Insert
        ' must come first.
        glfListaTabelas.Insert()
        glfListaTabelas.FieldByName("nmTabela").AsString = parnmTabela
        ' The zip entry name falls back to the table name, so the file read back is
        ' "<nmTabelaZip>.expdad". For example, "PPAVPD" with no zip name reads "PPAVPD.expdad".
        glfListaTabelas.FieldByName("nmTabelaZip").AsString = IIf(parNmTabelaZip <> "", parNmTabelaZip, parnmTabela)

        glfListaTabelas.FieldByName("idDataBase").AsInteger = paridDataBase
        ' With parnmTabela "PPAVPD" and no SQL given, dsSelect becomes "SELECT * FROM PPAVPD". In
        ' the same way, dsDelete becomes "DELETE FROM PPAVPD" on the next line.
        glfListaTabelas.FieldByName("dsSelect").AsString = IIf(parSQLSelect = "", "SELECT * FROM " & parnmTabela, parSQLSelect)
        glfListaTabelas.FieldByName("dsDelete").AsString = IIf(parSQLDelete = "", "DELETE FROM " & parnmTabela, parSQLDelete)
        glfListaTabelas.FieldByName("CamposChave").AsString = parCamposChave
        glfListaTabelas.FieldByName("idServico").AsInteger = paridServico
        glfListaTabelas.FieldByName("CamposUpdate").AsString = parCamposUpdate
        glfListaTabelas.FieldByName("CamposAdicionais").AsString = parCamposAdicionais
        ' When parInFuncionalidade is omitted, the enum's default value of 0 is written as text.
        ' funGetDadosImportacao reads this field back with AsInteger to choose where the loaded
        ' data goes.
        glfListaTabelas.FieldByName("inFuncionalidade").AsString = parInFuncionalidade
        glfListaTabelas.FieldByName("atualizaId").AsString = parAtualizaId
    End Sub

    Private Sub subVerificaEhBaseDescentralizada()
        'Verifica se estamos em uma base descentralizada
        'Caso tenhamos feito upgrade, a base original terá sido descentralizada
        'neste caso, o tratamento de algumas tabelas será diferente
        'para o carregamento, pois passaremos a ter uma base central3 e as tabelas
        'descentralizadas ficariam na base 1, como qualquer outra
        glfEhBaseDescentralizada = fugRetornaTipoBaseDados() = enuTipoBaseDados.Descentralizada
    End Sub

    ' Este procedimento verifica se a estrutura da base na qual os resultados da consulta serão
    ' carregados possuem mais níveis que a base original
    Private Function funBaseComMaisNiveisQueOrigem(parMascara As String) As Boolean
        ' Compares only the character lengths of the two masks, not their contents. For example, a
        ' current mask "9.9.9" (5 characters) against a parMascara of "9.9" (3 characters) gives
        ' True, and equal lengths give False. The current mask is fetched with the fixed date
        ' literal shown.
        Return VBLibrary.VB6Methods.Len6(fugRetornaMascaraContaContabil(#12/30/1899#)) > VBLibrary.VB6Methods.Len6(parMascara)
    End Function

    ''' <summary>
    ''' Extracts and loads the file of every listed table, assigns each loaded container to its
    ''' functionality variable, and then rebuilds the summary. The function has no declared return
    ''' type and returns True once the loop finishes.
    ''' </summary>
    Private Function funGetDadosImportacao()
        Dim lcoClsInforma As New clsContainerDB
        Dim lclArquivoTemp As String = ""
        Dim lclEncontrouArquivo As Boolean

        ' glfListaTabelas must be filled before the loop below, which reads it from its first row.
        Call subCarregaListaTabelas()

        glfListaTabelas.MoveFirst()

        Do While Not glfListaTabelas.EOF
            ' The path is a plain concatenation with no separator added. The value from
            ' funGetCaminhoArquivos therefore needs a trailing separator, or the file lands beside
            ' that folder instead of inside it.
            lclArquivoTemp = funGetCaminhoArquivos() & glfListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad"
            glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabelaZip").AsString & ".expdad", lclArquivoTemp)
            ' The container is set to Nothing at the end of each pass, so it is created again
            ' here. Without this, each table would start from a fresh, empty object.
            VBLibrary.VB6SpecialMethods.AutoNew6(lcoClsInforma)
            ' When LoadXML reports failure, the raw text of the file is tried as XML instead.
            lclEncontrouArquivo = lcoClsInforma.Data.LoadXML(lclArquivoTemp, False)
            If Not lclEncontrouArquivo Then
                ' Once this line runs, errors in every later statement of this function are
                ' skipped, including in later loop passes.
                On Error Resume Next
                ' A zero-length file is left unloaded, so the container stays empty for that
                ' table.
                If FileLen(lclArquivoTemp) <> 0 Then
                    lcoClsInforma.Data.XML = funLeArquivoTexto(lclArquivoTemp)
                End If
            End If
            ' Receita and Despesa data without a CampoExtra column get one, filled for every row.
            ' For example, a row with idSituacao 0 gets "Situação: Ativado", and any other value
            ' gets "Situação: Desativado". Data that already has the column is left unchanged.
            If (glfListaTabelas.FieldByName("inFuncionalidade").AsInteger = enuFuncionalidade.enuDespesa Or glfListaTabelas.FieldByName("inFuncionalidade").AsInteger = enuFuncionalidade.enuReceita) And Not lcoClsInforma.Data.FieldExists("CampoExtra") Then
                lcoClsInforma.Data.AddField("CampoExtra", enuContainerDataType.enuString)
                lcoClsInforma.Data.MoveFirst()
                Do While Not lcoClsInforma.Data.EOF
                    lcoClsInforma.Data.FieldByName("CampoExtra").AsString = "Situação: " & IIf(lcoClsInforma.Data.FieldByName("idSituacao").AsInteger = 0, "Ativado", "Desativado")
                    lcoClsInforma.Data.MoveNext()
                Loop
                ' Rewinds after the fill loop, so consumers of the stored container start at its
                ' first row.
                lcoClsInforma.Data.MoveFirst()
            End If

            ' Routes the container to the variable for its functionality. If two list rows share a
            ' functionality, the later one replaces the earlier, except in the two cases filtered
            ' by table name. Values with no Case here are loaded and then dropped.
            Select Case glfListaTabelas.FieldByName("inFuncionalidade").AsInteger
                Case enuFuncionalidade.enuContasContabeis
                    glfNiveisContasContabeis = lcoClsInforma.Data
                Case enuFuncionalidade.enuReceita
                    glfNiveisReceita = lcoClsInforma.Data
                Case enuFuncionalidade.enuDespesa
                    glfNiveisDespesa = lcoClsInforma.Data
                Case enuFuncionalidade.enuContabilizacaoReferencia
                    glfNiveisReferencia = lcoClsInforma.Data
                Case enuFuncionalidade.enuLCP
                    glfNiveisLCP = lcoClsInforma.Data
                Case enuFuncionalidade.enuCLP
                    glfNiveisCLP = lcoClsInforma.Data
                Case enuFuncionalidade.enuRegra
                    glfNiveisRegra = lcoClsInforma.Data
                Case enuFuncionalidade.enuChamada
                    glfNiveisChamada = lcoClsInforma.Data
                Case enuFuncionalidade.enuContaCorrente
                    glfNiveisCC = lcoClsInforma.Data
                Case enuFuncionalidade.enuVPD
                    glfNiveisVPD = lcoClsInforma.Data
                Case enuFuncionalidade.enuVPA
                    glfNiveisVPA = lcoClsInforma.Data
                Case enuFuncionalidade.enuDeParaCC
                    glfNiveisDeParaCC = lcoClsInforma.Data
                Case enuFuncionalidade.enuGrupo
                    glfNiveisGrupo = lcoClsInforma.Data
                Case enuFuncionalidade.enuImplantacaoSaldosContabeis
                    ' This functionality can cover several tables, and only this table's data is
                    ' kept. Rows for other tables with the same functionality are ignored.
                    If glfListaTabelas.FieldByName("nmTabela").AsString = "PPALancamentoImplantacaoSaldo" Then
                        glfNiveisImplantacaoSaldo = lcoClsInforma.Data
                    End If
                Case enuFuncionalidade.enuEncerramentoExercicio
                    If glfListaTabelas.FieldByName("nmTabela").AsString = "PPALancamentoEncerramentoExercicio" Then
                        glfNiveisEncerramentoExercicio = lcoClsInforma.Data
                    End If
                Case enuFuncionalidade.enuSaldosContasIdenticos
                    glfNiveisSaldosContasIdenticos = lcoClsInforma.Data
                Case enuFuncionalidade.enuContasContabeisRelac
                    glfNiveisContasContabeisRelac = lcoClsInforma.Data
                Case enuFuncionalidade.enuRegraValidacao
                    glfNiveisRegrasValidacoes = lcoClsInforma.Data
                Case enuFuncionalidade.enuDDR
                    glfNiveisPlanoContasDDR = lcoClsInforma.Data
                Case enuFuncionalidade.enuFonteRecurso
                    glfNiveisFonteRecurso = lcoClsInforma.Data
                Case enuFuncionalidade.enuCodigoAplicacao
                    glfNiveisCodigoAplicacao = lcoClsInforma.Data
                Case enuFuncionalidade.enuRelacionamentoNaturezaReceita
                    glfRelacionamentoDEPARANaturezasReceitas = lcoClsInforma.Data
                Case enuFuncionalidade.enuNaturezaReceitaNivel
                    glfNaturezaReceitaNivel = lcoClsInforma.Data
                Case enuFuncionalidade.enuLiberacaoFuncionalidade
                    glfNiveisLiberacaoFuncionalidade = lcoClsInforma.Data
                Case enuFuncionalidade.enuConfiguracaoPrevisaoLancamento
                    glfNiveisDesdobramentoNaturezaContaContabil = lcoClsInforma.Data
                Case enuFuncionalidade.enuMatrizSaldosContabeis
                    glfNiveisSICONFI = lcoClsInforma.Data
                Case enuFuncionalidade.enuFuncao
                    glfNiveisFuncao = lcoClsInforma.Data
                Case enuFuncionalidade.enuRelacionamentoFonteRecurso
                    glfNiveisRelacionamentoFonteRecurso = lcoClsInforma.Data
                Case enuFuncionalidade.enuRelacionamentoCodigoAplicacao
                    glfNiveisRelacionamentoCodigoAplicacao = lcoClsInforma.Data
                Case enuFuncionalidade.enuFonteRecursoSICONFI
                    glfNiveisFonteRecursoSICONFI = lcoClsInforma.Data
                Case enuFuncionalidade.enuFonteRecursoSIGFIS
                    glfNiveisFonteRecursoSIGFIS = lcoClsInforma.Data
                Case enuFuncionalidade.enuNaturezaSIGFIS
                    glfNiveisNaturezaSIGFIS = lcoClsInforma.Data
            End Select
            ' Releases this variable's reference only. The functionality variable assigned above
            ' still holds the loaded data.
            lcoClsInforma = Nothing

            glfListaTabelas.MoveNext()
        Loop

        ' Runs after every file has been loaded, so the summary reflects the variables just set.
        Call subInicializaPrincipal()

        Return True
    End Function

    ''' <summary>
    ''' Returns the whole content of a text file. Because of On Error Resume Next, a failed open or
    ''' read leaves the result at its default value instead of raising an error.
    ''' </summary>
    Private Function funLeArquivoTexto(strFilePath As String) As String
        Dim ts As VBLibrary.VB6TextStream
        Dim objFSO As New VBLibrary.VB6FileSystemObject

        On Error Resume Next

        ' Opens read-only, without creating a missing file, and with TriState.False, which reads
        ' the file as ASCII rather than Unicode.
        ts = objFSO.OpenTextFile(strFilePath, VBLibrary.Scripting.IOMode.ForReading, False, TriState.False)
        funLeArquivoTexto = ts.ReadAll
        ts.Close()
    End Function

    ''' <summary>
    ''' Rebuilds glfDadosImportacao from the loaded variables, one row per variable that is set.
    ''' Nivel holds the functionality code as text, and dsFuncionalidade holds a label with the
    ''' record count. Rows are added in the fixed order of the checks below.
    ''' </summary>
    Private Sub subInicializaPrincipal()
        ' Clears the summary first, so calling this again does not duplicate rows.
        glfDadosImportacao.DeleteAll()
        If Not glfNiveisContasContabeis Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuContasContabeis
            ' For example, 120 loaded accounts give "Plano de Contas - (120)".
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Plano de Contas" & " - (" & glfNiveisContasContabeis.Count & ")"
        End If
        If Not glfNiveisReceita Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuReceita
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Natureza da Receita" & " - (" & glfNiveisReceita.Count & ")"
        End If
        If Not glfNiveisDespesa Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuDespesa
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Natureza da Despesa" & " - (" & glfNiveisDespesa.Count & ")"
        End If
        If Not glfNiveisReferencia Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuContabilizacaoReferencia
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Contabilização por Referência" & " - (" & glfNiveisReferencia.Count & ")"
        End If
        If Not glfNiveisLCP Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuLCP
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Lançamentos Contábeis Padronizados" & " - (" & glfNiveisLCP.Count & ")"
        End If
        If Not glfNiveisCLP Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuCLP
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Conjunto de Lançamentos Padronizados" & " - (" & glfNiveisCLP.Count & ")"
        End If
        If Not glfNiveisChamada Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuChamada
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Chamadas das Regras de Contabilização" & " - (" & glfNiveisChamada.Count & ")"
        End If
        If Not glfNiveisRegra Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuRegra
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Regras de Contabilização" & " - (" & glfNiveisRegra.Count & ")"
        End If
        If Not glfNiveisCC Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuContaCorrente
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Conta Corrente" & " - (" & glfNiveisCC.Count & ")"
        End If
        If Not glfNiveisVPD Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuVPD
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Cadastro de VPD" & " - (" & glfNiveisVPD.Count & ")"
        End If
        If Not glfNiveisVPA Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuVPA
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Cadastro de VPA" & " - (" & glfNiveisVPA.Count & ")"
        End If
        If Not glfNiveisDeParaCC Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuDeParaCC
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Relacionamento das Contas Contábeis" & " - (" & glfNiveisDeParaCC.Count & ")"
        End If
        If Not glfNiveisGrupo Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuGrupo
            ' This label shows the literal "(3)" rather than the container's Count.
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Grupo de Assunto" & " - (3)"
        End If
        If Not glfNiveisImplantacaoSaldo Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuImplantacaoSaldosContabeis
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Lançamentos Implantação de Saldos" & " - (" & glfNiveisImplantacaoSaldo.Count & ")"
        End If
        If Not glfNiveisEncerramentoExercicio Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuEncerramentoExercicio
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Lançamentos Encerramento Exercício" & " - (" & glfNiveisEncerramentoExercicio.Count & ")"
        End If
        If Not glfNiveisSaldosContasIdenticos Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuSaldosContasIdenticos
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Níveis de Saldos Idênticos" & " - (" & glfNiveisSaldosContasIdenticos.Count & ")"
        End If
        If Not glfNiveisContasContabeisRelac Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuContasContabeisRelac
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Relacionamento de Níveis Contábeis" & " - (" & glfNiveisContasContabeisRelac.Count & ")"
        End If
        If Not glfNiveisRegrasValidacoes Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuRegraValidacao
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Regras de Validações e Conferência" & " - (" & glfNiveisRegrasValidacoes.Count & ")"
        End If
        If Not glfNiveisPlanoContasDDR Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuDDR
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Plano de Contas - Validação DDR 2015" & " - (" & glfNiveisPlanoContasDDR.Count & ")"
        End If
        If Not glfNiveisFonteRecurso Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuFonteRecurso
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Fonte de Recurso" & " - (" & glfNiveisFonteRecurso.Count & ")"
        End If
        ' Códigos de Aplicação are listed only when glbidUtilizaAplicacao is not enuNenhum. A
        ' value of 2 uses the label "Detalhamento da Fonte de Recursos"; any other value uses
        ' "Codigo de Aplicação".
        If glbidUtilizaAplicacao <> enuidAplicacao.enuNenhum Then
            If Not glfNiveisCodigoAplicacao Is Nothing Then
                glfDadosImportacao.Insert()
                glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuCodigoAplicacao
                glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = IIf(glbidUtilizaAplicacao = 2, "Detalhamento da Fonte de Recursos", "Codigo de Aplicação") & " - (" & glfNiveisCodigoAplicacao.Count & ")"
            End If
        End If
        ' These two rows are added only when glbExercicio is 2018. They read Count without a
        ' Nothing check, so both variables must have been loaded for that exercise.
        If glbExercicio = 2018 Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuRelacionamentoNaturezaReceita
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Relacionamento das Naturezas das Receitas" & " - (" & glfRelacionamentoDEPARANaturezasReceitas.Count & ")"

            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuNaturezaReceitaNivel
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Estrutura das Naturezas das Receitas" & " - (" & glfNaturezaReceitaNivel.Count & ")"
        End If
        If Not glfNiveisLiberacaoFuncionalidade Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuLiberacaoFuncionalidade
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Liberação de Funcionalidades" & " - (" & glfNiveisLiberacaoFuncionalidade.Count & ")"
        End If
        If Not glfNiveisDesdobramentoNaturezaContaContabil Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuConfiguracaoPrevisaoLancamento
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Configuração Natureza de Receita x Conta Contábil" & " - (" & glfNiveisDesdobramentoNaturezaContaContabil.Count & ")"
        End If
        ' Matriz de Saldos Contábeis is counted from glfNiveisSICONFI, which funGetDadosImportacao
        ' fills for enuMatrizSaldosContabeis.
        If Not glfNiveisSICONFI Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuMatrizSaldosContabeis
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Matriz de Saldos Contábeis" & " - (" & glfNiveisSICONFI.Count & ")"
        End If
        If Not glfNiveisFuncao Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuFuncao
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Função e Subfunção" & " - (" & glfNiveisFuncao.Count & ")"
        End If
        If Not glfNiveisRelacionamentoFonteRecurso Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuRelacionamentoFonteRecurso
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Relacionamento das Fontes de Recursos" & " - (" & glfNiveisRelacionamentoFonteRecurso.Count & ")"
        End If
        If Not glfNiveisRelacionamentoCodigoAplicacao Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuRelacionamentoCodigoAplicacao
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Relacionamento dos Códigos de Aplicações" & " - (" & glfNiveisRelacionamentoCodigoAplicacao.Count & ")"
        End If

        If Not glfNiveisFonteRecursoSICONFI Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuFonteRecursoSICONFI
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Fonte de Recursos SICONFI" & " - (" & glfNiveisFonteRecursoSICONFI.Count & ")"
        End If
        If Not glfNiveisFonteRecursoSIGFIS Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuFonteRecursoSIGFIS
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Fonte de Recursos SIGFIS" & " - (" & glfNiveisFonteRecursoSIGFIS.Count & ")"
        End If
        ' Last check. Any functionality variable not tested above never appears in the summary,
        ' even when it was loaded.
        If Not glfNiveisNaturezaSIGFIS Is Nothing Then
            glfDadosImportacao.Insert()
            glfDadosImportacao.FieldByName("Nivel").AsString = enuFuncionalidade.enuNaturezaSIGFIS
            glfDadosImportacao.FieldByName("dsFuncionalidade").AsString = "Naturezas SIGFIS" & " - (" & glfNiveisNaturezaSIGFIS.Count & ")"
        End If
    End Sub

    'Esta funçao ajusta a estrutura dos protocolos de identificação para evitar erro nos GUIDs ao realizar 
    'uma descentralizaçao - caso existam mais de um dado com o mesmo protocolo em uma das bases, 
    'mas com datas diferentes, permance o ultimo protocolo, enquanto os dados anteriores ficam sem protocolo, 
    'o que causaria erro nas consultas posteriores - é para tanto exibir mensagens ao usuario, quanto para garantir a não duplicidade
    'de protocolo na gravação

    Private Function funAjustaEstruturaProtocolos() As Boolean
        ' The function returns False unless every statement runs, and True only after the commit.
        Dim cldTabelas As New clsContainer
        Dim cldTabelasCampos As New clsContainer
        Dim lcoRecordSet As New RecordSetFinanceira
        Dim lclSQL As String = ""
        funAjustaEstruturaProtocolos = False
        ' All updates for all tables run in this one transaction. On a failed statement the
        ' function exits before sugCommitTrans.
        sugBeginTrans()

        cldTabelas.AddField("Tabela", enuContainerDataType.enuString)
        cldTabelasCampos.AddField("Campo", enuContainerDataType.enuString)
        cldTabelas.DeleteAll()
        ' The table list and the field list are parallel: the field at each position is the key
        ' column of the table at the same position. Both lists have seven entries, so their
        ' positions line up.
        cldTabelas.SplitS("Tabela", ",",
                            "PPACC_TCE,PPAVPD,PPAVPA,PPAConjuntoLancamentoPadronizado,PPALancamentoPadronizado," &
                            "PPAContabilizacaoReferencia,PPALancamentoEncerramentoExercicio")
        cldTabelasCampos.DeleteAll()
        cldTabelasCampos.SplitS("Campo", ",",
                            "cdContaCorrenteTCE,idVPD,idVPA,idConjuntoLancamento,idLancamento," &
                            "idContabilizacaoReferencia,cdLancamento")
        cldTabelas.MoveFirst()
        Do While Not cldTabelas.EOF
            ' Pairs each table with its field by moving cldTabelasCampos to the same position.
            ' Adding to one list without the other would mismatch tables and columns.
            cldTabelasCampos.Index = cldTabelas.Index
            lclSQL = ""
            ' When several rows share a protocol, every row except the one with the largest key
            ' value gets a new NEWID(). For example, in PPAVPD, rows with idVPD 1, 2 and 3 all
            ' holding protocol P: rows 1 and 2 get fresh GUIDs and row 3 keeps P.
            lclSQL = lclSQL & " UPDATE " & cldTabelas.FieldByName("Tabela").AsString & " SET cdProtocoloIdentificacao = NEWID() "
            lclSQL = lclSQL & "  WHERE EXISTS (SELECT 1 FROM " & cldTabelas.FieldByName("Tabela").AsString & " A "
            lclSQL = lclSQL & "                 WHERE A.cdProtocoloIdentificacao = " & cldTabelas.FieldByName("Tabela").AsString & ".cdProtocoloIdentificacao "
            lclSQL = lclSQL & "             AND A." & cldTabelasCampos.FieldByName("Campo").AsString & " > " & cldTabelas.FieldByName("Tabela").AsString & "." & cldTabelasCampos.FieldByName("Campo").AsString & ") "
            lcoRecordSet.setSQL(lclSQL, enuBancoFinanceira.CP)
            ' A failed statement leaves the function with its return value still False and the
            ' remaining tables unprocessed.
            If Not lcoRecordSet.Exec() Then
                Exit Function
            End If

            lclSQL = ""
            ' Makes every row with the same key value carry one protocol: that of the first row
            ' returned by the subquery's ordering. For example, two vigências of idVPD 5 both take
            ' the protocol of the one with the earlier dtVigencia.
            lclSQL = lclSQL & " UPDATE " & cldTabelas.FieldByName("Tabela").AsString & " SET cdProtocoloIdentificacao = ( "
            lclSQL = lclSQL & "                 SELECT TOP 1 X.cdProtocoloIdentificacao from " & cldTabelas.FieldByName("Tabela").AsString & " X "
            lclSQL = lclSQL & "                 WHERE X." & cldTabelasCampos.FieldByName("Campo").AsString & " = " & cldTabelas.FieldByName("Tabela").AsString & "." & cldTabelasCampos.FieldByName("Campo").AsString & " "
            ' PPACC_TCE is ordered by dtAlteracao and the other tables by dtVigencia. With no
            ' direction given the order is ascending, so the earliest date wins.
            lclSQL = lclSQL & "                 ORDER BY " & IIf(cldTabelas.FieldByName("Tabela").AsString = "PPACC_TCE", "X.dtAlteracao", "X.dtVigencia") & ") "
            lcoRecordSet.setSQL(lclSQL, enuBancoFinanceira.CP)
            If Not lcoRecordSet.Exec() Then
                Exit Function
            End If
            cldTabelas.MoveNext()
        Loop
        ' Reached only when both statements succeeded for all seven tables.
        sugCommitTrans()
        funAjustaEstruturaProtocolos = True
    End Function
End Class
